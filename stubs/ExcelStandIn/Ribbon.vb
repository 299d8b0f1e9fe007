' Stand-in for Office's ribbon types (Microsoft.Office.Tools.Ribbon) that Ribbon1 uses;
' stubs/ExcelHost shows each RibbonButton as a plain button and raises its Click.
Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonBase
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
    End Class

    Public Class RibbonTab
        Public Property Label As String
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Public Property Label As String
        Public ReadOnly Property Items As New List(Of RibbonButton)
    End Class

    Public Delegate Sub RibbonControlEventHandler(sender As Object, e As RibbonControlEventArgs)

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonButton
        Public Property Label As String
        Public Event Click As RibbonControlEventHandler

        ''' <summary>What Office does when the user clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs())
        End Sub
    End Class
End Namespace

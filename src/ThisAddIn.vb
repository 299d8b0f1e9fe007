''' <summary>
''' The add-in: Excel creates it with its Application, which the forms read through Globals.
''' </summary>
Public Class ThisAddIn
    Public ReadOnly Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(application As Microsoft.Office.Interop.Excel.Application)
        Me.Application = application
        Globals.ThisAddIn = Me
    End Sub
End Class

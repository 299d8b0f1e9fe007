''' <summary>
''' Checks that each of the four ribbon buttons opens its form. Form8 and Form9 list the active
''' workbook's sheets in workbook order, and the newly added 资产 comes before Sheet1.
''' </summary>
Public Class RibbonTests
    <Fact>
    Public Sub EachButtonOpensItsForm()
        Dim app = StartExcel()
        app.ActiveWorkbook.Worksheets.Add().Name = "资产"
        Dim names = {"资产", "Sheet1"}
        Assert.NotNull(OpenFromRibbon(Of Form4)(Function(r) r.Button1))
        Assert.Equal(names, OpenFromRibbon(Of Form8)(Function(r) r.Button2).CheckedListBox2.Items.Cast(Of String)())
        Assert.Equal(names, OpenFromRibbon(Of Form9)(Function(r) r.Button3).CheckedListBox1.Items.Cast(Of String)())
        Assert.NotNull(OpenFromRibbon(Of Form10)(Function(r) r.Button4))
    End Sub
End Class

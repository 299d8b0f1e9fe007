''' <summary>
''' Tests Form10, which splits a merged sheet into one workbook per distinct value of a picked
''' column. PickColumn builds a saved workbook with header rows 1-6 and data from row 7, starts
''' Excel on it, and opens Form10 from ribbon Button4. It then arms a reply that types AD1 into the
''' dialog and accepts it, and clicks Button1. Every test starts from that state and goes on to
''' Button2 and Button3.
''' </summary>
Public Class Form10Tests
    ''' <summary>
    ''' A new temporary folder per test, holding the source workbook and the files the split writes.
    ''' </summary>
    Private ReadOnly folder As String = NewFolder()
    Private app As Excel.Application
    ''' <summary>
    ''' Written to AD1 only when a test sets it before calling PickColumn.
    ''' </summary>
    Private heading As String

    ''' <summary>Starts on a saved merged sheet, header rows 1-6 and the names in column AD from
    ''' row 7, and picks a cell of column AD when Form10 asks.</summary>
    Private Function PickColumn(ParamArray names As String()) As Form10
        Dim file = IO.Path.Combine(folder, "合并.xlsx")
        Using wb As New XLWorkbook()
            Dim ws = wb.AddWorksheet("资产")
            ws.Cell("A1").Value = "资产评估明细表"
            ws.Cell("A6").Value = "序号"
            If heading IsNot Nothing Then ws.Cell("AD1").Value = heading
            ' Row r of names lands on sheet row 7+r, with its sequence number r+1 in column A. For
            ' example ("北京","上海","北京") fills A7:A9 with 1,2,3 and AD7:AD9 with the names.
            For r = 0 To names.Length - 1
                ws.Cell(7 + r, 1).Value = r + 1
                ws.Cell(7 + r, 30).Value = names(r)
            Next
            wb.SaveAs(file)
        End Using
        app = StartExcel(file)
        Dim form = OpenFromRibbon(Of Form10)(Function(r) r.Button4)
        ' The reply is armed before Button1 is clicked, so its timer finds the dialog that click
        ' shows.
        Answer(Sub(dialog)
                   dialog.Controls.OfType(Of TextBox)().Single().Text = "AD1"
                   dialog.AcceptButton.PerformClick()
               End Sub)
        form.Button1.PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub Button1ListsTheColumnsValues()
        Dim form = PickColumn("北京", "上海", "北京")
        ' Three rows with one duplicate give two list items and a count of "2". Ordinal sorting
        ' keeps the assertion independent of list order.
        Assert.Equal({"上海", "北京"}, form.CheckedListBox1.Items.Cast(Of String)().OrderBy(Function(v) v, StringComparer.Ordinal))
        Assert.Equal("2", form.TextBox1.Text)
        Assert.Equal("资产", form.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub Button3WritesOneFilePerCheckedValue()
        Dim form = PickColumn("北京", "上海", "北京")
        form.Button2.PerformClick()
        form.Button3.PerformClick()
        Using wb As New XLWorkbook(IO.Path.Combine(folder, "北京.xlsx"))
            Dim ws = wb.Worksheet("资产")
            ' 北京.xlsx keeps the header cells and only the two 北京 rows, moved up to rows 7-8. They
            ' keep their original sequence numbers 1 and 3, and row 9 is empty.
            Assert.Equal({"资产评估明细表", "序号", "1", "3", ""}, {ws.Cell("A1").GetText(), ws.Cell("A6").GetText(), ws.Cell("A7").Value.ToString(), ws.Cell("A8").Value.ToString(), ws.Cell("A9").Value.ToString()})
            Assert.Equal("北京", ws.Cell("AD8").GetText())
        End Using
        Assert.True(IO.File.Exists(IO.Path.Combine(folder, "上海.xlsx")))
        ' The split leaves only the source workbook open and restores DisplayAlerts.
        Assert.Equal(1, app.Workbooks.Count)
        Assert.True(app.DisplayAlerts)
    End Sub

    <Fact>
    Public Sub Button3SplitsByAColumnNamedByItsHeading()
        heading = "单位"
        Dim form = PickColumn("北京", "上海")
        Assert.Equal({"上海", "北京"}, form.CheckedListBox1.Items.Cast(Of String)().OrderBy(Function(v) v, StringComparer.Ordinal))
        form.Button2.PerformClick()
        form.Button3.PerformClick()
        Using wb As New XLWorkbook(IO.Path.Combine(folder, "上海.xlsx"))
            Assert.Equal("上海", wb.Worksheet("资产").Cell("AD7").GetText())
        End Using
    End Sub

    <Fact>
    Public Sub Button3StopsAtFiveValues()
        Dim form = PickColumn("北京", "上海", "广州", "深圳", "天津")
        form.Button2.PerformClick()
        ' Armed after Button2 so that it catches the message Button3 shows. Closing it counts as
        ' the user's answer.
        Dim message = Answer(Sub(dialog) dialog.Close())
        form.Button3.PerformClick()
        Assert.Single(message)
        ' The only file left is the source workbook, so no split file was written for five values.
        Assert.Single(IO.Directory.GetFiles(folder))
    End Sub
End Class

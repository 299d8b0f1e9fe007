''' <summary>
''' Tests Form8 and Form9. Form8 appends the same-named sheets of picked files onto the open
''' workbook and writes each row's source file name in column AD. Form9 stacks the checked sheets
''' into a 合表 sheet and writes each row's sheet name in column AI. Save writes the files: cell A1
''' holds "表头", and rows 7-8 hold name, sheet and row text in A and the row number in B.
''' </summary>
Public Class MergeTests
    Private ReadOnly folder As String = NewFolder()

    ''' <summary>Saves a workbook with header rows 1-6 and, on each sheet, rows 7 on holding values
    ''' in columns A and B.</summary>
    Private Function Save(name As String, ParamArray sheets As String()) As String
        Using wb As New XLWorkbook()
            For Each sheetName In sheets
                Dim ws = wb.AddWorksheet(sheetName)
                ws.Cell("A1").Value = "表头"
                For r = 7 To 8
                    ' For example file 甲.xlsx, sheet 资产, row 7 gives "甲.xlsx资产7". This lets the
                    ' assertions tell which file and row each merged line came from.
                    ws.Cell(r, 1).Value = name & sheetName & r
                    ws.Cell(r, 2).Value = r
                Next
            Next
            wb.SaveAs(IO.Path.Combine(folder, name))
        End Using
        Return IO.Path.Combine(folder, name)
    End Function

    ''' <summary>Picks files in Form8's dialog, as a user would.</summary>
    Private Sub PickFiles(form As Form8, files As String)
        Answer(Sub(dialog)
                   ' The file-name box is the plain ComboBox whose text has no "*." filter
                   ' pattern. Several names can be picked at once by quoting each one.
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*.")).Text = files
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
               End Sub)
        ' The reply is armed before Button1 so it can answer the dialog that click opens.
        form.Button1.PerformClick()
    End Sub

    <Fact>
    Public Sub Form8AppendsEachFilesSameNamedSheets()
        Save("甲.xlsx", "资产", "负债")
        Save("乙.xlsx", "资产", "负债")
        Dim app = StartExcel(Save("合并.xlsx", "单位目录", "资产", "负债"))
        Dim form = OpenFromRibbon(Of Form8)(Function(r) r.Button2)
        PickFiles(form, """甲.xlsx"" ""乙.xlsx""")
        Assert.Equal({"甲.xlsx", "乙.xlsx"}, form.CheckedListBox1.Items.Cast(Of String)())
        ' Button3, Button4 and Button2 run in this order, and both files are then found appended.
        form.Button3.PerformClick()
        form.Button4.PerformClick()
        form.Button2.PerformClick()
        Dim debts = app.ActiveWorkbook.Worksheets("负债")
        ' 甲's two rows keep rows 7-8 and 乙's follow at 9-10, each tagged with its file in AD.
        Assert.Equal({"甲.xlsx负债7", "甲.xlsx负债8", "乙.xlsx负债7", "乙.xlsx负债8"}, {debts.Range("A7").Value, debts.Range("A8").Value, debts.Range("A9").Value, debts.Range("A10").Value})
        Assert.Equal({"甲.xlsx", "甲.xlsx", "乙.xlsx", "乙.xlsx"}, {debts.Range("AD7").Value, debts.Range("AD8").Value, debts.Range("AD9").Value, debts.Range("AD10").Value})
        Assert.Equal("乙.xlsx资产8", app.ActiveWorkbook.Worksheets("资产").Range("A10").Value)
        ' The picked files are not left open after merging.
        Assert.Equal(1, app.Workbooks.Count)
    End Sub

    <Fact>
    Public Sub Form8OpensTheCheckedFileOfAnEarlierPick()
        Save("甲.xlsx", "资产")
        Save("乙.xlsx", "资产")
        Dim app = StartExcel(Save("合并.xlsx", "单位目录", "资产"))
        Dim form = OpenFromRibbon(Of Form8)(Function(r) r.Button2)
        PickFiles(form, """甲.xlsx""")
        PickFiles(form, """乙.xlsx""")
        ' Only the first listed file is checked, so A9 stays empty after its two rows.
        form.CheckedListBox1.SetItemChecked(0, True)
        form.Button4.PerformClick()
        form.Button2.PerformClick()
        Dim assets = app.ActiveWorkbook.Worksheets("资产")
        Assert.Equal({"甲.xlsx资产7", "甲.xlsx资产8", Nothing}, {assets.Range("A7").Value, assets.Range("A8").Value, assets.Range("A9").Value})
        Assert.Equal(1, app.Workbooks.Count)
    End Sub

    <Fact>
    Public Sub Form8StopsWhenFiveFilesAreListed()
        Save("甲.xlsx", "资产")
        Save("乙.xlsx", "资产")
        Dim app = StartExcel(Save("合并.xlsx", "单位目录", "资产"))
        Dim form = OpenFromRibbon(Of Form8)(Function(r) r.Button2)
        ' Picks of two, two and one name make five list entries.
        For Each files In {"""甲.xlsx"" ""乙.xlsx""", """甲.xlsx"" ""乙.xlsx""", """甲.xlsx"""}
            PickFiles(form, files)
        Next
        form.Button3.PerformClick()
        form.Button4.PerformClick()
        ' Armed just before Button2 to catch its message. Afterwards A9 is still empty, so nothing
        ' was appended.
        Dim message = Answer(Sub(dialog) dialog.Close())
        form.Button2.PerformClick()
        Assert.Single(message)
        Assert.Null(app.ActiveWorkbook.Worksheets("资产").Range("A9").Value)
        Assert.Equal(1, app.Workbooks.Count)
    End Sub

    <Fact>
    Public Sub Form9StacksCheckedSheetsIntoHeBiao()
        ' Each sheet's rows 1-8 are stacked from row 2 of 合表: 资产 fills rows 2-9 and 负债 fills rows
        ' 10-17. Column AI names the source sheet.
        Dim app = StartExcel(Save("合并.xlsx", "资产", "负债"))
        Dim form = OpenFromRibbon(Of Form9)(Function(r) r.Button3)
        form.Button2.PerformClick()
        form.Button1.PerformClick()
        Dim merged = app.ActiveWorkbook.Worksheets("合表")
        Assert.Equal({"表头", "合并.xlsx资产8", "表头", "合并.xlsx负债8"}, {merged.Range("A2").Value, merged.Range("A9").Value, merged.Range("A10").Value, merged.Range("A17").Value})
        Assert.Equal({"资产", "资产", "负债", "负债"}, {merged.Range("AI2").Value, merged.Range("AI9").Value, merged.Range("AI10").Value, merged.Range("AI17").Value})
    End Sub
End Class

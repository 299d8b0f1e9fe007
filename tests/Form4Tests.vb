''' <summary>
''' Tests Form4, which builds a tracking workbook and generates letter workbooks from its rows. Each
''' test gets a fresh Excel with a blank workbook and Form4 opened from ribbon Button1. Track clicks
''' Button1, which leaves the tracking workbook active, and types data rows from row 5 into a named
''' sheet. Button2 then makes contact letters and Button4 makes bank letters.
''' </summary>
Public Class Form4Tests
    Private ReadOnly app As Excel.Application = StartExcel()
    ''' <summary>
    ''' Initializers run in declared order, so Excel and the add-in exist before the ribbon is
    ''' clicked.
    ''' </summary>
    Private ReadOnly form As Form4 = OpenFromRibbon(Of Form4)(Function(r) r.Button1)

    ''' <summary>Builds the tracking workbook and types rows into one of its sheets.</summary>
    Private Function Track(sheetName As String, rows As Object()()) As Excel.Workbook
        form.Button1.PerformClick()
        Dim sheet = app.ActiveWorkbook.Worksheets(sheetName)
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                ' Cell (r, c) of rows goes to sheet row 5+r, column 1+c; for example rows(0)(7)
                ' lands in H5. Rows may differ in length.
                sheet.Cells(5 + r, 1 + c) = rows(r)(c)
            Next
        Next
        Return app.ActiveWorkbook
    End Function

    <Fact>
    Public Sub Button1BuildsTrackingSheetsAndHiddenTemplates()
        ' Set before Button1, so the name reaches A3 of the tracking sheet and D4 of the letter
        ' template.
        form.TextBox1.Text = "甲公司"
        Dim wb = Track("往来款询证函发函统计表", {})
        Dim contacts = wb.Worksheets("往来款询证函发函统计表")
        Assert.Equal("甲公司", contacts.Range("A3").Value)
        Assert.True(app.DisplayAlerts)
        Assert.Equal("科目名称", contacts.Range("B4").Value)
        Dim bank = wb.Worksheets("银行询证函统计表")
        Assert.Equal("银行借款账号", bank.Range("H4").Value)
        Assert.Equal("@", bank.Range("D60").NumberFormatLocal)
        Dim letter = wb.Worksheets("往来款询证函")
        ' The letter templates are very hidden, so a user can't unhide them from Excel's menu.
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, letter.Visible)
        Assert.Equal("被评估单位：甲公司", letter.Range("D4").Value)
        Assert.Equal("收件人：张经理；联系方式：13800000000；电子邮箱：contact@mail.example", letter.Range("B9").Value)
        Assert.Equal("回函地址：北京市朝阳区2号", letter.Range("B10").Value)
        Assert.Equal("机构名称：XXX资产评估有限责任公司", letter.Range("B11").Value)
        Assert.Equal("2016-3-31", letter.Range("C17").Value)
        Assert.Equal("日期：2016-5-21", letter.Range("G22").Value)
        Dim bankLetter = wb.Worksheets("银行款询证函")
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, bankLetter.Visible)
        Assert.StartsWith("截止基准日：2016-3-31,甲公司", bankLetter.Range("B12").Value)
    End Sub

    <Fact>
    Public Sub Button2MakesOneLetterPerRowWithoutReply()
        ' The second row has "已回函" in its tenth column (J) and is the one left without a letter.
        Track("往来款询证函发函统计表", {
            New Object() {1, "应收账款", "WL-01", 1, "乙公司", "货款", 100, 0},
            New Object() {2, "应付账款", "WL-02", 2, "丙公司", "服务费", 0, 50, Nothing, "已回函"},
            New Object() {3, "其他应收款", "WL-03", 3, "丁公司", "押金", 30, 0}})
        form.Button2.PerformClick()
        ' The blank workbook, the tracking workbook and one new letters workbook.
        Assert.Equal(3, app.Workbooks.Count)
        Dim letters = app.ActiveSheet
        Assert.Equal({"WL-01", "乙公司", "应收账款", "货款"}, {letters.Range("E5").Value, letters.Range("B6").Value, letters.Range("B17").Value, letters.Range("D17").Value})
        Assert.Equal({100.0, 0.0}, {letters.Range("E17").Value, letters.Range("F17").Value})
        ' The second letter repeats the first one's layout 42 rows lower: E5→E47, B6→B48, D17→D59.
        ' Two letters of 42 rows give the print area A1:G84.
        Assert.Equal({"WL-03", "丁公司", "押金"}, {letters.Range("E47").Value, letters.Range("B48").Value, letters.Range("D59").Value})
        Assert.Equal("A1:G84", letters.PageSetup.PrintArea)
    End Sub

    <Fact>
    Public Sub Button2WithNoDataRowsMakesNoWorkbook()
        Track("往来款询证函发函统计表", {})
        form.Button2.PerformClick()
        ' Still only the blank and tracking workbooks, because with no rows Button2 opens nothing.
        Assert.Equal(2, app.Workbooks.Count)
    End Sub

    <Fact>
    Public Sub Button4MakesOneBankLetterPerRowWithItsLoanAccount()
        ' Columns H-J of the first row hold a loan account, currency and amount, which go to row
        ' 23 of its letter. The second row has none.
        Track("银行询证函统计表", {
            New Object() {1, "YH-01", "乙公司", "6222000011112222333", "人民币", "基本户", 500, "6222999988887777", "美元", 80},
            New Object() {2, "YH-02", "丙公司", "6222000044445555666", "人民币", "一般户", 20, Nothing, Nothing, 0}})
        form.Button4.PerformClick()
        Dim letters = app.ActiveSheet
        Assert.Equal({"YH-01", "乙公司", "乙公司", "6222000011112222333", "人民币", "基本户"},
                     {letters.Range("E4").Value, letters.Range("B5").Value, letters.Range("B17").Value, letters.Range("C17").Value, letters.Range("D17").Value, letters.Range("E17").Value})
        Assert.Equal({500.0, 80.0}, {letters.Range("F17").Value, letters.Range("F23").Value})
        Assert.Equal({"乙公司", "6222999988887777", "美元"}, {letters.Range("B23").Value, letters.Range("C23").Value, letters.Range("D23").Value})
        ' Each bank letter takes 46 rows: E4→E50 and C17→C63. Two letters make the print area
        ' A1:G92.
        Assert.Equal({"YH-02", "6222000044445555666"}, {letters.Range("E50").Value, letters.Range("C63").Value})
        Assert.Equal("A1:G92", letters.PageSetup.PrintArea)
    End Sub
End Class

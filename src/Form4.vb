' Builds and fills confirmation-letter workbooks in Excel from the form's text boxes. Button1
' creates a new workbook with an account tracking sheet and a very hidden account letter template.
' It then calls BuildBankSheets to add the bank tracking sheet and bank template to the same
' workbook. Button2 and Button4 run later against a workbook that already holds those sheets by
' name: each reads tracking rows from row 5 down, fills the hidden template once per row, and
' stacks the filled blocks on one sheet in a new workbook. SetAppUpdating turns screen updating,
' alerts and events off before that bulk copy and back on after it.
Imports Microsoft.Office.Interop

Public Class Form4

    ''' <summary>
    ''' Creates a fresh workbook and builds four sheets in it: the account tracking sheet and its
    ''' letter template here, then the bank pair through BuildBankSheets. Text box values are
    ''' written into the sheets once, at build time, so later edits on the form do not reach them.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim wb As Excel.Workbook, sht As Excel.Worksheet, shtLetter As Excel.Worksheet
        Dim shtName As String
        wb = Globals.ThisAddIn.Application.Workbooks.Add
        Globals.ThisAddIn.Application.DisplayAlerts = False
        ' From here on the code works through ActiveWorkbook, which is the workbook just added.
        wb = Globals.ThisAddIn.Application.ActiveWorkbook
        shtName = "往来款询证函发函统计表"
        sht = wb.Worksheets.Add
        sht.Name = shtName
        ' The tracking sheet must be active because Worksheets.Add with no arguments inserts the
        ' next sheet before the active one.
        wb.Worksheets(shtName).ACTIVATE()
        With sht
            '***********************************往来统计表******************************
            .Range("A1:A1").Value2 = "往来款询证函发函情况统计表"
            ' The title in A1 spans A1:I2, matching the nine header columns A to I.
            .Range("A1:I2").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:I1").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("A1:I1").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Cells(3, 1) = Me.TextBox1.Text

            .Range("A4:A4").Rows.RowHeight = 40
            .Range("A4:I4").Interior.ColorIndex = 8
            ' Borders cover the header row plus rows 5 to 37, a ready grid of 33 entry rows;
            ' Button2 reads data from row 5 down.
            .Range("A4:I37").Borders.LineStyle = 1

            .Columns("G:H").ColumnWidth = 15
            .Rows(4).WRAPTEXT = True
            .Range("A4:I4").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("A4:I4").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ' Button2 reads these columns by position: C issue number, E name, B subject, F
            ' business content, and G and H the two amount columns. Column J has no header, and
            ' Button2 skips any row that has something in it.
            .Cells(4, 1).VALUE = "流水号"
            .Cells(4, 2) = "科目名称"
            .Cells(4, 3) = "发函编号"
            .Cells(4, 4) = "明细表    序号"
            .Cells(4, 5) = "户名"
            .Cells(4, 6) = "业务内容"
            .Cells(4, 7) = "贵单位欠       本公司(元)"
            .Cells(4, 8) = "本公司欠       贵单位(元)"
            .Cells(4, 9) = "备注"
        End With

        '****************************往来款询证函**********************************************************
        shtName = "往来款询证函"
        shtLetter = wb.Worksheets.Add
        shtLetter.Name = shtName
        ' Very hidden sheets do not appear in Excel's Unhide list, so only code can show this
        ' template, as Button2 does around its copy.
        shtLetter.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
        With shtLetter
            .Range("A1:A1").Value = "往来款询证函"
            .Range("A1:A1").Font.Size = 16
            .Range("A1:A1").Font.Name = "黑体"
            .Range("A1:G2").MergeCells = True
            .Range("A1:G2").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("A1:G2").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ' Cell positions in this template are fixed because Button2 writes into E5, B6, B17,
            ' D17, E17 and F17. Moving any of these labels or table cells needs the same change
            ' there.
            .Cells(4, 4) = "被评估单位：" & Me.TextBox1.Text
            .Cells(5, 4) = "发函  编号："
            .Columns("B:G").ColumnWidth = 12
            .Cells(6, 1) = "致："
            .Cells(6, 2) = sht.Range("E5:E5")
            .Range("A7:G7").MergeCells = True
            .Range("A3:A6").Rows.RowHeight = 20
            ' The merge across A7:G7 and the justified alignment let the long paragraph wrap
            ' across the letter width; rows 7 and 8 get height 45 just below.
            .Cells(7, 1) = "    " & Me.TextBox6.Text & "正在接受委托对" & Me.TextBox1.Text & "进行资产评估,按照资产评估准则的要求，应当询证" & Me.TextBox1.Text & "与贵单位的往来账款数额。"
            .Range("A7:A7").HorizontalAlignment = Excel.XlHAlign.xlHAlignJustify
            .Range("A7:A7").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Range("A8:G8").MergeCells = True
            .Range("A7:A8").Rows.RowHeight = 45
            .Cells(8, 1) = "　　下列数据出自" & Me.TextBox1.Text & "账簿记录，如与贵单位记录相符，请在本函下端<数据证明无误处签章（签字）证明； 如有不符，请在数据不符及需加说明事项>处详为指正并签章（签字）。回函直接寄至如下地址："
            .Range("A8:A8").HorizontalAlignment = Excel.XlHAlign.xlHAlignJustify
            .Range("A8:A8").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Range("B9:G9").MergeCells = True
            .Cells(9, 2) = "收件人：" & Me.TextBox8.Text & "；联系方式：" & Me.TextBox9.Text & "；电子邮箱：" & Me.TextBox10.Text
            .Range("A9:A12").Rows.RowHeight = 20
            .Range("A13:A13").Rows.RowHeight = 30
            .Rows(13).WRAPTEXT = True
            .Range("B10:G10").MergeCells = True
            .Cells(10, 2) = "回函地址：" & Me.TextBox7.Text
            .Range("B11:G11").MergeCells = True
            .Cells(11, 2) = "机构名称：" & Me.TextBox6.Text
            .Range("B13:G13").MergeCells = True
            .Cells(13, 2) = "截止基准日：" & Me.TextBox4.Text & "," & Me.TextBox1.Text & "与贵单位往来账户余额显示如下："
            .Cells(15, 7) = "单位：人民币元"
            .Range("A16:A17").Rows.RowHeight = 40
            .Cells(16, 2) = "科目名称"
            .Cells(16, 3) = "截止日期"
            .Cells(16, 4) = "业务内容"
            .Cells(16, 5) = "贵单位      欠本公司"
            .Cells(16, 6) = "本公司      欠贵单位"
            .Cells(16, 7) = "备注"
            .Range("A16:G16").Font.Size = 10.5
            .Range("A16:G16").Font.Name = "黑体"
            .Rows(16).WRAPTEXT = True
            .Range("B16:G17").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("B16:G17").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ' Row 17 is the only data row of the balance table, and its date cell takes TextBox4,
            ' the same value used as the cut-off date in B13.
            .Cells(17, 3) = Me.TextBox4.Text
            .Range("B16:G17").Borders.LineStyle = 1
            .Range("B19:G19").MergeCells = True
            .Range("A19:A19").Rows.RowHeight = 40
            .Cells(19, 2) = "    本函仅为复核账目之用，并非催款结算。若款项在上述日期之后已经付清，仍请及时函复为盼。"
            .Range("B19:B19").HorizontalAlignment = Excel.XlHAlign.xlHAlignJustify
            .Range("B19:B19").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Range("A6:G15").Font.Size = 12
            .Range("A19:G37").Font.Size = 12
            .Cells(22, 4) = "被评估单位：(签章)"
            .Cells(22, 7) = "日期：" & Me.TextBox5.Text
            .Cells(27, 2) = "结论：１、数据证明无误"
            .Cells(27, 5) = "结论：2、数据不符及需加说明事项"
            ' The bottom border on B26:G26 and the right border on D27:D37 divide the reply area
            ' into two boxes: agreement on the left and differences on the right.
            .Range("B26:G26").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
            .Range("D27:D37").Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = 1
            .Cells(36, 2) = "贵单位签章："
            .Cells(36, 5) = "贵单位签章："
            .Cells(36, 3) = "日期："
            .Cells(36, 6) = "日期："
            .Range("G15:G15").HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            .Range("G22:G22").HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            .Range("B36:F36").HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            ' TextBox6 text goes into the left page header, so it prints on every page of the
            ' letter.
            .PageSetup.LeftHeader = Me.TextBox6.Text
        End With


        ' BuildBankSheets works on ActiveWorkbook, which is still the workbook created above, so the
        ' bank sheets land in the same file.
        BuildBankSheets()
        ' Alerts were switched off before the first sheet was added and stay off until both pairs
        ' of sheets exist.
        Globals.ThisAddIn.Application.DisplayAlerts = True
    End Sub

    '************************往来款询证函******************************
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Generates one account letter for each tracking row from row 5 down whose column J is
        ' empty, stacking the letters on a single sheet in a new workbook. It expects the active
        ' workbook to hold the tracking sheet and template under the names Button1 gives them.
        Dim i As Long, j As Long
        Dim MyVal(,) As Object
        Dim sht As Excel.Worksheet, rngPapersheet As Excel.Range
        Dim r As Long, shtTracking As Excel.Worksheet
        Dim shtPap As Excel.Worksheet
        Dim wb1 As Excel.Workbook
        Dim ExcelVersion As Integer, RowEnd As Integer
        wb1 = Globals.ThisAddIn.Application.ActiveWorkbook

        shtPap = wb1.Worksheets("往来款询证函")
        ReDim MyVal(100, 100)

        ' Application.Version is a string such as 16.0, which converts to a whole number here.
        ' RowEnd is how many template rows form one letter: 42 for version 16, 38 for 15, and 37
        ' for 14.
        ExcelVersion = Globals.ThisAddIn.Application.Version
        If ExcelVersion = 16 Then
            RowEnd = 42
        End If
        If ExcelVersion = 15 Then
            RowEnd = 38
        End If
        If ExcelVersion = 14 Then
            RowEnd = 37
        End If
        With shtPap
            ' Because the range starts at A1, addresses used through rngPapersheet later, such as
            ' e5, point at the same cells on the template sheet.
            rngPapersheet = .Range("a1:G" & RowEnd)
        End With
        shtTracking = wb1.Worksheets("往来款询证函发函统计表")
        With shtTracking
            ' Finds the last filled row by going up column B from the sheet's bottom row. A result
            ' below 5 means only the title and header rows exist, so nothing is produced.
            j = .Range("b" & .Rows.Count).End(3).Row
            If j < 5 Then Exit Sub
            ' Range.Value of a multi-cell range gives a two-dimensional array starting at index 1.
            ' MyVal(r, c) is therefore sheet row r, column c, and UBound(MyVal) equals j.
            MyVal = .Range("a1:m" & j).Value
        End With

        ' Turns off screen updating, alerts and events for the bulk copy. SetAppUpdating(True) at the
        ' end turns them back on.
        SetAppUpdating(False)
        ' Copy with no destination puts a copy of the sheet in a new workbook and makes it active,
        ' which is why ActiveSheet below is the output sheet. The template is visible only for
        ' that call.
        shtPap.Visible = Excel.XlSheetVisibility.xlSheetVisible
        shtPap.Copy()
        shtPap.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
        sht = Globals.ThisAddIn.Application.ActiveSheet
        i = 1
        ' Each qualifying row r fills the template fields: C to E5, E to B6, B to B17, F to D17, G
        ' to E17 and H to F17.
        For r = 5 To UBound(MyVal)
            If MyVal(r, 10) = "" Then
                ' The fields are written into the hidden template itself, so after the loop the
                ' template holds the last processed row's values.
                With rngPapersheet
                    .Range("e5").Value = MyVal(r, 3)
                    .Range("b6").Value = MyVal(r, 5)
                    .Range("b17").Value = MyVal(r, 2)
                    .Range("d17").Value = MyVal(r, 6)
                    .Range("e17").Value = MyVal(r, 7)
                    .Range("f17").Value = MyVal(r, 8)
                    .Copy()
                    ' PasteSpecial with no arguments brings contents and formats but not row
                    ' heights; the loop below copies the heights row by row.
                    sht.Range("a" & i).PasteSpecial()
                    For j = 1 To .Rows.Count
                        sht.Range("A" & i + j - 1).EntireRow.RowHeight = .Range("A" & j).Height
                    Next
                    ' Resize makes the target exactly RowEnd rows by seven columns, the same shape
                    ' as the template block whose values are assigned to it.
                    sht.Range("a" & i).Resize(.Rows.Count, .Columns.Count).Value = .Value
                    ' Worked example with RowEnd 42: the first letter fills rows 1 to 42 and i
                    ' becomes 43; the second fills rows 43 to 84 and i becomes 85.
                    i = i + .Rows.Count
                End With
            End If
        Next
        ' i points one past the last written row, so it steps back. After two 42-row letters, 85
        ' becomes 84 and the print area is a1:g84. With no letters, i stays 1.
        i = IIf(i > 1, i - 1, i)
        sht.PageSetup.PrintArea = "a1:g" & i
        SetAppUpdating(True)

    End Sub

    ''' <summary>
    ''' Sets screen updating, alert dialogs and event firing together. Callers pass False before
    ''' bulk work and True after, so each False call needs a matching True call.
    ''' </summary>
    Public Sub SetAppUpdating(ByVal enabled As Boolean)
        With Globals.ThisAddIn.Application
            .ScreenUpdating = enabled
            .DisplayAlerts = enabled
            .EnableEvents = enabled
        End With
    End Sub

    ''' <summary>
    ''' Adds the bank tracking sheet and bank letter template to ActiveWorkbook. The layout follows
    ''' the account pair, but the tracking sheet has eleven columns A to K and the letter has
    ''' separate deposit and loan tables.
    ''' </summary>
    Private Sub BuildBankSheets()
        '*********************************************银行统计表*********************************************************
        Dim wb As Excel.Workbook, sht As Excel.Worksheet, shtLetter As Excel.Worksheet
        Dim shtName As String
        wb = Globals.ThisAddIn.Application.ActiveWorkbook
        shtName = "银行询证函统计表"
        sht = wb.Worksheets.Add
        sht.Name = shtName
        wb.Worksheets(shtName).ACTIVATE()
        sht.Range("A1:A1").Value2 = "银行询证函发函情况统计表"
        With sht
            ' Range.Select only works on the active sheet, which the Activate just above ensures.
            ' Text format "@" on D5:D60 keeps long account numbers as typed instead of converting
            ' them to numbers.
            .Range("D5:D60").Select()
            Globals.ThisAddIn.Application.Selection.NumberFormatLocal = "@"
            .Range("A1:K1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:I1").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("A1:I1").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Cells(3, 1) = Me.TextBox1.Text
            .Range("A4:A4").Rows.RowHeight = 40
            .Range("A4:K4").Interior.ColorIndex = 8
            ' This bordered grid covers the header and rows 5 to 37, as on the account tracking
            ' sheet.
            .Range("A4:K37").Borders.LineStyle = 1
            .Columns("C:D").ColumnWidth = 20
            .Columns("J:K").ColumnWidth = 20
            .Columns("H:H").ColumnWidth = 20
            .Rows(4).WRAPTEXT = True
            .Range("A4:K4").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("A4:K4").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ' Button4 reads these columns by position: B issue number, C account name, D to G
            ' deposit account number, currency, type and balance, and H to J loan account number,
            ' currency and balance. Column K is not read.
            .Cells(4, 1).VALUE = "序号"
            .Cells(4, 2) = "发函编号"

            .Cells(4, 3) = "账户名称"
            .Cells(4, 4) = "银行存款账号"
            .Cells(4, 5) = "存款币种"
            .Cells(4, 6) = "存款性质（基本户/一般户/临时户）"

            .Cells(4, 7) = "银行存款余额"
            .Cells(4, 8) = "银行借款账号"
            .Cells(4, 9) = "借款币种"
            .Cells(4, 10) = "银行借款余额"
            .Cells(4, 11) = "银行联系人（电话）：地址"
        End With

        '***********************************************银行询证函**************************************************
        shtName = "银行款询证函"
        ' Worksheets.Add makes the new template sheet active, which lets the Select call on it
        ' further down work.
        shtLetter = wb.Worksheets.Add
        shtLetter.Name = shtName
        With shtLetter
            .Range("A1:A1").Value = "银行询证函"
            .Range("A1:A1").Font.Size = 16
            .Range("A1:A1").Font.Name = "黑体"
            .Range("A1:G1").MergeCells = True
            .Range("A1:G1").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("A1:G1").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Range("A1:A1").Rows.RowHeight = 30
            .Cells(3, 3) = "被评估单位：" & Me.TextBox1.Text
            ' Button4 writes the issue number into E4, next to this label, and the addressee into
            ' B5.
            .Cells(4, 4) = "发函  编号："
            .Columns("B:G").ColumnWidth = 12
            .Cells(5, 1) = "致："
            .Cells(5, 2) = sht.Range("E5:E5")
            .Range("A6:G6").MergeCells = True
            .Range("A3:A5").Rows.RowHeight = 20
            .Cells(6, 1) = "    " & Me.TextBox6.Text & "正在接受委托对" & Me.TextBox1.Text & "进行资产评估,按照资产评估准则的要求，应当询证" & Me.TextBox1.Text & "与贵行的银行存款、银行借款数额。"
            .Range("A6:A7").HorizontalAlignment = Excel.XlHAlign.xlHAlignJustify
            .Range("A6:A7").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Range("A7:G7").MergeCells = True
            .Range("A6:A7").Rows.RowHeight = 40
            .Cells(7, 1) = "　　下列数据出自" & Me.TextBox1.Text & "账簿记录，如与贵行记录相符，请在本函下端<数据证明无误>处签章（签字）证明； 如有不符，请在<数据不符及需加说明事项>处详为指正并签章（签字）。回函直接寄至如下地址："
            .Range("B8:G8").MergeCells = True
            .Cells(8, 2) = "收件人：" & Me.TextBox8.Text & "；联系方式：" & Me.TextBox9.Text & "；电子邮箱：" & Me.TextBox10.Text
            .Range("A8:A11").Rows.RowHeight = 15
            .Range("A12:A12").Rows.RowHeight = 30
            .Rows(12).WRAPTEXT = True
            .Range("B9:G9").MergeCells = True
            .Cells(9, 2) = "回函地址：" & Me.TextBox7.Text
            .Range("B10:G10").MergeCells = True
            .Cells(10, 2) = "机构名称：" & Me.TextBox6.Text
            .Range("B12:G12").MergeCells = True
            .Cells(12, 2) = "截止基准日：" & Me.TextBox4.Text & "," & Me.TextBox1.Text & "在贵行开设的银行存款、银行借款账户余额列示如下："
            ' The letter has two tables: deposits with headers in row 16 and data in row 17, and
            ' loans with headers in row 22 and data in row 23. Button4 fills those two data rows.
            .Cells(14, 2) = "1、银行存款"
            .Range("B14:B14").Font.Size = 12
            .Range("B14:B14").Font.Name = "黑体"
            .Range("A17:G24").Font.Size = 10
            .Range("A17:A17").Rows.RowHeight = 40
            .Range("A18:A18").Rows.RowHeight = 20
            .Cells(16, 2) = "账户名称"
            .Cells(16, 3) = "账号"
            .Cells(16, 4) = "币种"
            .Cells(16, 5) = "账户性质"
            .Cells(16, 6) = "余额"
            .Cells(16, 7) = "备注"
            .Range("A16:G16").Font.Size = 10.5
            .Range("A16:G16").Font.Name = "黑体"
            .Rows(16).WRAPTEXT = True
            .Rows(17).WRAPTEXT = True
            .Rows(23).WRAPTEXT = True
            .Range("B16:G17").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("B16:G17").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Range("B16:G18").Borders.LineStyle = 1
            ' Text format on B17:G24 covers both data tables, again so account numbers stay as
            ' typed.
            .Range("B17:G24").Select()
            Globals.ThisAddIn.Application.Selection.NumberFormatLocal = "@"
            .Range("A6:G12").Font.Size = 10
            .Cells(20, 2) = "2、银行借款"
            .Range("B20:B20").Font.Size = 12
            .Range("B20:B20").Font.Name = "黑体"
            .Range("A23:A23").Rows.RowHeight = 40
            .Range("A24:A24").Rows.RowHeight = 20
            .Cells(22, 2) = "账户名称"
            .Cells(22, 3) = "银行借款账号"
            .Cells(22, 4) = "币种"
            .Cells(22, 5) = "担保方式"
            .Cells(22, 6) = "余额"
            .Cells(22, 7) = "备注"
            .Range("A22:G22").Font.Size = 10.5
            .Range("A22:G22").Font.Name = "黑体"
            .Rows(16).WRAPTEXT = True
            .Range("B22:G24").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            .Range("B22:G24").VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            .Range("B22:G24").Borders.LineStyle = 1
            .Cells(26, 2) = "3、其他事项"
            .Range("B26:B26").Font.Size = 12
            .Range("B26:B26").Font.Name = "黑体"
            .Cells(29, 4) = "被评估单位：(签章)"
            .Cells(29, 7) = "日期：" & Me.TextBox5.Text
            .Cells(33, 2) = "结论：１、数据证明无误"
            .Cells(33, 5) = "结论：2、数据不符及需加说明事项"
            ' As on the account letter, these border lines divide the reply area into agreement on
            ' the left and differences on the right.
            .Range("B32:G32").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
            .Range("D33:D40").Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = 1

            .Cells(39, 2) = "贵行签章："
            .Cells(39, 5) = "贵行签章："
            .Cells(39, 3) = "日期："
            .Cells(39, 6) = "日期："
            .Range("A29:G29").HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            .Range("B33:G40").HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
            .Range("C39:C39").HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            .Range("F39:F39").HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            .PageSetup.LeftHeader = Me.TextBox6.Text
        End With
        ' Hiding has to come after the Select above, which needs this sheet visible and active.
        shtLetter.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
    End Sub

    ''' <summary>
    ''' Generates one bank letter per tracking row, from row 5 to the last filled row of column C,
    ''' with no skip test, and stacks the letters the way Button2 does.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim i As Long, j As Long
        Dim MyVal
        Dim sht As Excel.Worksheet, rngPapersheet As Excel.Range
        Dim r As Long, shtTracking As Excel.Worksheet
        Dim shtPap As Excel.Worksheet
        Dim wb1 As Excel.Workbook
        Dim ExcelVersion As Integer, RowEnd As Integer
        wb1 = Globals.ThisAddIn.Application.ActiveWorkbook

        shtPap = wb1.Worksheets("银行款询证函")

        ' One bank letter takes 46 rows for version 16, and 40 rows for versions 15 and 14.
        ExcelVersion = Globals.ThisAddIn.Application.Version
        If ExcelVersion = 16 Then
            RowEnd = 46
        End If
        If ExcelVersion = 15 Then
            RowEnd = 40
        End If
        If ExcelVersion = 14 Then
            RowEnd = 40
        End If
        With shtPap
            rngPapersheet = .Range("a1:g" & RowEnd)
        End With
        shtTracking = wb1.Worksheets("银行询证函统计表")
        With shtTracking
            ' Column C, the account name, decides the last data row here; a result below 5 means
            ' there are no data rows.
            j = .Range("C" & .Rows.Count).End(3).Row
            If j < 5 Then Exit Sub
            ' Reads columns A to O, though only columns B to J are used below.
            MyVal = .Range("a1:o" & j).Value
        End With

        SetAppUpdating(False)
        shtPap.Visible = Excel.XlSheetVisibility.xlSheetVisible
        shtPap.Copy()
        shtPap.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden
        sht = Globals.ThisAddIn.Application.ActiveSheet
        i = 1
        For r = 5 To UBound(MyVal)
            With rngPapersheet
                ' Mapping from tracking columns: B number, C account name, D account number, E
                ' currency, F type, G deposit balance, H loan account number, I loan currency, J
                ' loan balance.
                .Range("e4").Value = MyVal(r, 2)
                ' The account name fills both the addressee line B5 and the deposit table's name
                ' cell.
                .Range("b5").Value = MyVal(r, 3)
                .Range("b17").Value = MyVal(r, 3)
                .Range("c17").Value = MyVal(r, 4)
                .Range("d17").Value = MyVal(r, 5)
                .Range("E17").Value = MyVal(r, 6)
                .Range("f17").Value = MyVal(r, 7)
                .Range("f23").Value = MyVal(r, 10)
                ' The loan row repeats the account name from the deposit row; its account number
                ' and currency come from the loan columns.
                .Range("B23").Value = .Range("b17").Value
                .Range("C23").Value = MyVal(r, 8)
                .Range("d23").Value = MyVal(r, 9)
                ' Copy with a destination pastes contents and formats in one step, but row heights
                ' still need the loop below.
                .Copy(sht.Range("a" & i))
                For j = 1 To .Rows.Count
                    sht.Range("a" & i + j - 1).EntireRow.RowHeight = .Range("a" & j).Height
                Next
                sht.Range("a" & i).Resize(.Rows.Count, .Columns.Count).Value = .Value
                i = i + .Rows.Count
            End With
        Next
        ' This is the same step back as in Button2. With RowEnd 40 and three letters, i reaches
        ' 121, and the print area ends at row 120.
        If i > 1 Then i = i - 1
        sht.PageSetup.PrintArea = "a1:g" & i
        SetAppUpdating(True)
    End Sub
End Class

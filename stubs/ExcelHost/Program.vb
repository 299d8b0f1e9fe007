' Stand-in for Excel's part in loading the add-in: it opens the .xlsx files named on the command
' line (a new workbook when none is), creates ThisAddIn and Ribbon1, and shows one window with a
' button for each ribbon button. When the window closes it saves every open workbook.
Module Program
    Sub Main(args As String())
        Dim excel As New Microsoft.Office.Interop.Excel.Application()
        For Each file In args
            excel.Workbooks.Open(file)
        Next
        If args.Length = 0 Then excel.Workbooks.Add()
        Dim addIn As New ExcelAddIn2.ThisAddIn(excel)
        Dim ribbon As New ExcelAddIn2.Ribbon1()
        Dim window As New Form With {.Text = "Excel", .Width = 560, .Height = 120}
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        For Each button In ribbon.Tabs.SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Items)
            Dim shown As New Button With {.Text = button.Label, .AutoSize = True}
            AddHandler shown.Click, Sub() button.PerformClick()
            bar.Controls.Add(shown)
        Next
        window.Controls.Add(bar)
        Application.Run(window)
        While excel.Workbooks.Count > 0
            Dim wb = excel.Workbooks(1)
            Dim added = wb.Path = ""
            If added Then wb.SaveAs(IO.Path.Combine(Environment.CurrentDirectory, wb.Name))
            Console.WriteLine(IO.Path.Combine(wb.Path, wb.Name))
            wb.Close(Not added)
        End While
    End Sub
End Module

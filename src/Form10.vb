' Splits a worksheet into separate workbooks, one for each chosen value of a column. Button1 asks
' for a cell, queries that column's distinct values from the saved workbook file through ACE OLE
' DB, and fills the checked list. Button2 checks every entry, and Button3 exports each checked
' value's rows. Button3 uses the SourceFile, ColumnName, list and text boxes that Button1 sets.
Imports Microsoft.Office.Interop.Excel
Public Class Form10
    Public ColumnName As String
    Public SourceFile As String
    Public Workbook As Microsoft.Office.Interop.Excel.Workbook

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim WS As Microsoft.Office.Interop.Excel.Worksheet
        Dim 路径 As String
        Dim 表名 As String
        Dim PickedRange As Microsoft.Office.Interop.Excel.Range
        Dim 列数 As Integer
        WS = Globals.ThisAddIn.Application.ActiveSheet
        表名 = WS.Name
        表名 = 表名 & "$"


        Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        路径 = Globals.ThisAddIn.Application.ActiveWorkbook.Path

        ' Type 8 makes InputBox return a Range, and only the first column of the picked area is
        ' used.
        PickedRange = Globals.ThisAddIn.Application.InputBox("请选择单元格区域", Type:=8)
        列数 = PickedRange.Column

        SourceFile = 路径 & "\" & Me.Workbook.Name


        Dim cnn, rst As Object
        cnn = CreateObject("ADODB.Connection")
        rst = CreateObject("Adodb.Recordset")
        cnn.Open("Provider=microsoft.ace.oledb.12.0; data source=" & SourceFile & ";extended Properties='Excel 12.0;HDR=YES'")

        ' With HDR=YES a column is named by its row-1 heading, or F<n> when that cell is empty,
        ' so picking a cell in column C under an empty C1 gives ColumnName = "F3".
        ColumnName = IIf(WS.Cells(1, 列数).Value Is Nothing, "F" & 列数, WS.Cells(1, 列数).Value)
        Dim sql As String
        sql = "SELECT DISTINCT " & ColumnName & " FROM [" & 表名 & "]"
        ' Cursor type 1 (keyset) with a read-only lock lets RecordCount give the real row count,
        ' which a forward-only cursor reports as -1.
        rst.Open(sql, cnn, 1, 1)
        ' One value is left out of the count to match removing the first list entry after the
        ' loop, so TextBox1 equals the number of entries Button3 walks through.
        Me.TextBox1.Text = rst.recordcount - 1
        Me.TextBox2.Text = WS.Name

        Me.CheckedListBox1.Items.Clear()

        Do While Not rst.EOF
            Me.CheckedListBox1.Items.Add(rst(ColumnName).VALUE)
            Call rst.MoveNext
        Loop
        Me.CheckedListBox1.Items.Remove(Me.CheckedListBox1.Items(0))
        Me.TopMost = True
        rst.Close
        cnn.Close
        cnn = Nothing
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Me.CheckedListBox1.Items.Count = 0 Then Exit Sub
        Dim m As Integer
        For m = 0 To Me.CheckedListBox1.Items.Count - 1
            Me.CheckedListBox1.SetItemChecked(m, True)
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim 路径 As String
        路径 = Globals.ThisAddIn.Application.ActiveWorkbook.Path

        ' The text is converted to a number for the comparison, so more than four values stops the
        ' export.
        If Me.TextBox1.Text > 4 Then
            MsgBox("试用版文件数小于5")
            Exit Sub
        End If
        Dim 表名 As String
        Dim cnn, rst As Object
        Dim sql As String
        Dim ik As Integer
        Dim ws1 As Microsoft.Office.Interop.Excel.Worksheet
        ' Relies on Button1 having set SourceFile, ColumnName and the list items.
        For ik = 0 To Me.TextBox1.Text - 1
            If Me.CheckedListBox1.GetItemChecked(ik) = True Then

                Dim wbk As Microsoft.Office.Interop.Excel.Workbook
                wbk = Globals.ThisAddIn.Application.Workbooks.Add
                ' Alerts stay off for the whole loop so that SaveAs overwrites existing files
                ' without prompting, and they are turned back on after the loop.
                Globals.ThisAddIn.Application.DisplayAlerts = False
                wbk = Globals.ThisAddIn.Application.ActiveWorkbook
                ws1 = wbk.Worksheets.Add

                ws1.Name = Me.TextBox2.Text
                Dim code As String
                code = Me.CheckedListBox1.Items.Item(ik)
                表名 = Me.TextBox2.Text
                cnn = CreateObject("ADODB.Connection")
                rst = CreateObject("Adodb.Recordset")
                cnn.Open("Provider=microsoft.ace.oledb.12.0; data source=" & SourceFile & ";extended Properties='Excel 12.0;HDR=YES'")
                ' Single quotes are doubled so the value stays one SQL literal, for example O'Neil
                ' becomes 'O''Neil'.
                sql = "SELECT * FROM [" & 表名 & "$] WHERE " & ColumnName & " ='" & Replace(code, "'", "''") & "' "
                rst.Open(sql, cnn, 1, 1)
                ' Rows 1 to 6 of the source sheet form the header block, and the matching rows are
                ' pasted from A7 below it.
                Me.Workbook.Worksheets(表名).Rows(1 & ":" & 6).COPY
                ws1.Rows(1 & ":" & 6).PasteSpecial(XlPasteType.xlPasteAll)

                ws1.Range("A7").CopyFromRecordset(cnn.Execute(sql))
                cnn.Close
                cnn = Nothing

                Globals.ThisAddIn.Application.ActiveWorkbook.SaveAs(路径 & "\" & code)

                wbk.Close(True)
            End If

        Next ik
        Globals.ThisAddIn.Application.DisplayAlerts = True
    End Sub
End Class

' Appends the rows of chosen sheets of the active workbook into a sheet named 合表, creating that
' sheet first when it is absent. Button1 stacks each ticked sheet of CheckedListBox1 below what 合表
' already holds and writes the sheet name beside each pasted row. Button2 ticks every entry.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form9


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim WbDest As Excel.Workbook
        Dim WksMerged As Excel.Worksheet
        Dim Destsheetname As String
        Dim WksDest, WksSource As Excel.Worksheet
        Dim i, k, m As Integer
        Dim dataLastRow1, dataLastRow2 As Integer
        Dim Sht As String
        WbDest = Globals.ThisAddIn.Application.ActiveWorkbook
        Destsheetname = "合表"
        ' If 合表 already exists, the jump skips its creation, so repeated runs keep adding below
        ' earlier output.
        For k = 1 To WbDest.Sheets.Count
            If WbDest.Worksheets.Item(k).NAME = Destsheetname Then
                GoTo findout
            End If
        Next
        WksMerged = WbDest.Worksheets.Add()
        WksMerged.Name = Destsheetname
findout:
        m = Me.CheckedListBox1.Items.Count
        For i = 0 To m - 1
            Sht = CheckedListBox1.Items(i)
            ' Every listed sheet is looked up before its tick is checked, so any entry naming a
            ' missing sheet stops the run.
            WksSource = WbDest.Worksheets(Sht)
            WksDest = WbDest.Worksheets(Destsheetname)
            ' The last used row is where UsedRange starts plus its row count. A fresh 合表 counts
            ' row 1, so a 10-row sheet lands in rows 2-11, and each pass re-reads it so blocks
            ' follow on.
            dataLastRow1 = WksSource.UsedRange.Row + WksSource.UsedRange.Rows.Count - 1
            dataLastRow2 = WksDest.UsedRange.Row + WksDest.UsedRange.Rows.Count - 1
            Dim j As Integer
            If CheckedListBox1.GetItemChecked(i) Then
                WksSource.Rows(1 & ":" & dataLastRow1).COPY
                ' Rows 1 through the source's last used row are copied, so the target block is
                ' exactly dataLastRow1 rows tall.
                WksDest.Rows(dataLastRow2 + 1 & ":" & dataLastRow1 + dataLastRow2).PasteSpecial(Excel.XlPasteType.xlPasteAll)
                For j = dataLastRow2 + 1 To (dataLastRow1 + dataLastRow2)
                    ' Column 35 records which sheet each row came from.
                    WksDest.Cells(j, 35) = Sht
                Next
            End If
        Next
        Globals.ThisAddIn.Application.CutCopyMode = Excel.XlCutCopyMode.xlCut
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If Me.CheckedListBox1.Items.Count <> 0 Then
            Dim i As Integer
            For i = 0 To Me.CheckedListBox1.Items.Count - 1
                Me.CheckedListBox1.SetItemChecked(i, True)
            Next i
        End If
    End Sub


End Class

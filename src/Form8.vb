' Merges rows from several Excel workbooks into the active workbook. Button1 lets the user pick
' files: it puts each file name in CheckedListBox1 and its full path in FilePaths at the same
' index. Button3 ticks every entry in the file list, and Button4 ticks every entry in the
' sheet-name list. Button2 opens each ticked file and copies rows from row 7 down on each ticked
' sheet into the same-named sheet of the active workbook. Each file's rows stack below the
' previous file's, and every copied row is marked with its file name.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form8
    ' The full path of each listed file, in list order, across every pick.
    Private FilePaths As New List(Of String)

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        OpenFileDialog1.Filter = "EXCEL文件(*.xls;*.xlsx)|*.xls;*.xlsx"
        ' Needs an active workbook, because the dialog starts in that workbook's folder.
        OpenFileDialog1.InitialDirectory = Globals.ThisAddIn.Application.ActiveWorkbook.Path
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim i As Integer
            Dim j As Integer
            j = OpenFileDialog1.FileNames.Length
            For i = 0 To j - 1
                ' The shown name and the stored path share an index, which Button2 relies on
                ' through FilePaths(i). Each pick appends to the list, so choosing a file twice
                ' lists it twice.
                CheckedListBox1.Items.Add(OpenFileDialog1.SafeFileNames(i))
                FilePaths.Add(OpenFileDialog1.FileNames(i))
            Next
        End If
    End Sub
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        If Me.CheckedListBox1.Items.Count <> 0 Then
            Dim i As Integer
            For i = 0 To Me.CheckedListBox1.Items.Count - 1
                Me.CheckedListBox1.SetItemChecked(i, True)
            Next i
        End If

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim WbDest As Excel.Workbook
        Dim i, j As Integer
        Dim WksDestUnitList As Excel.Worksheet
        Dim fileCount, sheetCount, k, l, destRow As Integer
        Dim FILESOURCE, FileName, Sheetname As String
        Dim rowCount(), lastRow(), rowTotal(), firstRow() As Integer
        ' These per-sheet arrays are indexed by position in CheckedListBox2, so they cover at most
        ' 201 sheet entries. They start at zero on each run, so stacking begins at row 7.
        ReDim rowTotal(200)
        ReDim rowCount(200)
        ReDim firstRow(200)
        For j = 0 To 200
            rowTotal(j) = 0
            rowCount(j) = 0
            firstRow(j) = 0
        Next
        ' With five or more files listed, checked or not, a message is shown and nothing is
        ' merged.
        If CheckedListBox1.Items.Count >= 5 Then
            MsgBox("试用版文件数小于5")
            Exit Sub
        End If
        WbDest = Globals.ThisAddIn.Application.ActiveWorkbook
        fileCount = Me.CheckedListBox1.Items.Count
        sheetCount = Me.CheckedListBox2.Items.Count
        ReDim lastRow(sheetCount)
        WksDestUnitList = WbDest.Worksheets("单位目录")
        For i = 0 To fileCount - 1
            If Me.CheckedListBox1.GetItemChecked(i) Then
                FILESOURCE = FilePaths(i)
                FileName = Me.CheckedListBox1.Items.Item(i).ToString
                ' An UpdateLinks value of 0 opens the file without updating external links. The
                ' opened workbook is then found by its file name, which must match the list text.
                Globals.ThisAddIn.Application.Workbooks.Open(FILESOURCE, 0)
                For k = 0 To sheetCount - 1
                    If Me.CheckedListBox2.GetItemChecked(k) Then
                        Sheetname = CheckedListBox2.Items(k)
                        For l = 1 To Globals.ThisAddIn.Application.Workbooks(FileName).Sheets.Count
                            If Globals.ThisAddIn.Application.Workbooks(FileName).Worksheets.Item(l).NAME = Sheetname Then
                                ' The row reached from row 50000 in column B by End(3) is taken as
                                ' the sheet's last data row, and rows 1 to 6 are treated as
                                ' header.
                                lastRow(k) = Globals.ThisAddIn.Application.Workbooks(FileName).Sheets(Sheetname).Cells(50000, 2).End(3).Row
                                If lastRow(k) > 6 Then '因为合计和个计的公式部一致
                                    ' rowTotal(k) keeps the running row total per sheet so each
                                    ' file stacks below the last. Example: a sheet ending at row
                                    ' 20 gives 14 rows copied to rows 7-20; a next file ending at
                                    ' row 16 adds 10 rows to rows 21-30.
                                    rowCount(k) = lastRow(k) - 6
                                    rowTotal(k) = rowTotal(k) + rowCount(k)
                                    firstRow(k) = rowTotal(k) + 7 - rowCount(k)
                                    Globals.ThisAddIn.Application.Workbooks(FileName).Sheets(Sheetname).Range("A7:Y" & lastRow(k)).Copy(WbDest.Sheets(Sheetname).Range("A" & firstRow(k) & ":Y" & rowTotal(k) + 6))
                                    ' Column 30 of every pasted row gets the source file name, so
                                    ' merged rows can be traced back to their file.
                                    For destRow = firstRow(k) To rowTotal(k) + 6
                                        WbDest.Sheets(Sheetname).Cells(destRow, 30) = FileName
                                    Next
                                End If
                            End If

                        Next

                    End If

                Next
                ' Close(True) saves the source workbook before closing it.
                Globals.ThisAddIn.Application.Workbooks(FileName).Close(True)
            End If
        Next

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        If Me.CheckedListBox2.Items.Count <> 0 Then
            Dim i As Integer
            For i = 0 To Me.CheckedListBox2.Items.Count - 1
                Me.CheckedListBox2.SetItemChecked(i, True)
            Next i
        End If
    End Sub

End Class

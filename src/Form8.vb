Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form8
    ' The full path of each listed file, in list order, across every pick.
    Private FilePaths As New List(Of String)

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        OpenFileDialog1.Filter = "EXCEL文件(*.xls;*.xlsx)|*.xls;*.xlsx"
        OpenFileDialog1.InitialDirectory = Globals.ThisAddIn.Application.ActiveWorkbook.Path
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim i As Integer
            Dim j As Integer
            j = OpenFileDialog1.FileNames.Length
            For i = 0 To j - 1
                CheckedListBox1.Items.Add(OpenFileDialog1.SafeFileNames(i).ToString)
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

    ''' <summary>
    ''' Appends rows 7 onward of each checked sheet from each checked file into the same-named sheet
    ''' of the active workbook, one file after another.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim WbDest As Excel.Workbook
        Dim i, j As Integer
        Dim WksDestdydmb As Excel.Worksheet
        Dim KK1, ii, k, l, ii1 As Integer
        Dim FILESOURCE, FILET, Sheetname, path1 As String
        Dim kkll(), iii(), hh(), j1() As Integer
        ReDim hh(200)
        ReDim kkll(200)
        ReDim j1(200)
        For j = 0 To 200
            hh(j) = 0
            kkll(j) = 0
            j1(j) = 0
        Next
        ' Stops when five or more files are listed, checked or not.
        If CheckedListBox1.Items.Count >= 5 Then
            MsgBox("试用版文件数小于5")
            Exit Sub
        End If
        WbDest = Globals.ThisAddIn.Application.ActiveWorkbook
        KK1 = Me.CheckedListBox1.Items.Count
        ii = Me.CheckedListBox2.Items.Count
        ReDim iii(ii)
        path1 = Globals.ThisAddIn.Application.ActiveWorkbook.Path
        ' Throws unless the active workbook has a sheet named 单位目录.
        WksDestdydmb = WbDest.Worksheets("单位目录")
        For i = 0 To KK1 - 1
            If Me.CheckedListBox1.GetItemChecked(i) Then
                FILESOURCE = FilePaths(i)
                FILET = Me.CheckedListBox1.Items.Item(i).ToString
                Globals.ThisAddIn.Application.Workbooks.Open(FILESOURCE, 0)
                For k = 0 To ii - 1
                    If Me.CheckedListBox2.GetItemChecked(k) Then
                        Sheetname = CheckedListBox2.Items(k)
                        For l = 1 To Globals.ThisAddIn.Application.Workbooks(FILET).Sheets.Count
                            If Globals.ThisAddIn.Application.Workbooks(FILET).Worksheets.Item(l).NAME = Sheetname Then
                                ' The last row is found by jumping up from row 50000 in column B,
                                ' and rows 1 to 6 are headers.
                                iii(k) = Globals.ThisAddIn.Application.Workbooks(FILET).Sheets(Sheetname).Cells(50000, 2).End(3).Row
                                If iii(k) > 6 Then '因为合计和个计的公式部一致
                                    ' hh(k) keeps the running row total per sheet so each file
                                    ' stacks below the last. Example: a sheet ending at row 20
                                    ' gives 14 rows copied to rows 7-20; a next file ending at row
                                    ' 16 adds 10 rows to rows 21-30.
                                    kkll(k) = iii(k) - 6
                                    hh(k) = hh(k) + kkll(k)
                                    j1(k) = hh(k) + 7 - kkll(k)
                                    Globals.ThisAddIn.Application.Workbooks(FILET).Sheets(Sheetname).Range("A7:Y" & iii(k)).Copy(WbDest.Sheets(Sheetname).Range("A" & j1(k) & ":Y" & hh(k) + 6))
                                    For ii1 = j1(k) To hh(k) + 6
                                        WbDest.Sheets(Sheetname).Cells(ii1, 30) = FILET
                                    Next
                                End If
                            End If

                        Next

                    End If

                Next
                ' Saves the source workbook as it closes.
                Globals.ThisAddIn.Application.Workbooks(FILET).Close(True)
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

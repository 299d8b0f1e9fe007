''' <summary>
''' The add-in's ribbon tab: one button a form, each opened modelessly.
''' </summary>
Public Class Ribbon1
    Inherits RibbonBase
    ''' <summary>
    ''' The tab, group and buttons are fields so that the Handles clauses can bind the WithEvents
    ''' buttons; the constructor then links them into one tab.
    ''' </summary>
    Friend Tab1 As New RibbonTab With {.Label = "ExcelAddIn2"}
    Friend Group1 As New RibbonGroup With {.Label = "工具"}
    Friend WithEvents Button1 As New RibbonButton With {.Label = "函件生成"}
    Friend WithEvents Button2 As New RibbonButton With {.Label = "合并工作簿"}
    Friend WithEvents Button3 As New RibbonButton With {.Label = "合并工作表"}
    Friend WithEvents Button4 As New RibbonButton With {.Label = "拆分单个表"}

    Public Sub New()
        Tabs.Add(Tab1)
        Tab1.Groups.Add(Group1)
        ' The order in this array is the order the buttons appear in the group.
        Group1.Items.AddRange({Button1, Button2, Button3, Button4})
    End Sub

    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs) Handles Button1.Click
        Dim frm As New Form4
        frm.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs) Handles Button2.Click
        Dim frm As New Form8
        ' The list is filled before Show, so the form opens with the active workbook's sheet names
        ' already in it.
        ListSheets(frm.CheckedListBox2)
        frm.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RibbonControlEventArgs) Handles Button3.Click
        Dim frm As New Form9
        ListSheets(frm.CheckedListBox1)
        frm.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As RibbonControlEventArgs) Handles Button4.Click
        Dim frm As New Form10
        frm.Show()
    End Sub

    ''' <summary>
    ''' Fills a form's sheet list with the active workbook's sheet names.
    ''' </summary>
    Private Sub ListSheets(list As System.Windows.Forms.CheckedListBox)
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim i As Integer
        ' Excel counts Worksheets from 1, so the loop runs 1 To Count; with no workbook open, wb
        ' is Nothing and this line throws.
        For i = 1 To wb.Worksheets.Count
            ' Names are added in tab order, and hidden sheets are included.
            list.Items.Add(wb.Worksheets(i).Name)
        Next
    End Sub
End Class

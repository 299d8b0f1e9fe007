' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), which needs a running Excel.
' Each workbook is a ClosedXML workbook and every member hands on to it; only what src/ calls.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignJustify = -4130
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlBordersIndex
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum

    Public Enum XlPasteType
        xlPasteAll = -4104
    End Enum

    Public Enum XlCutCopyMode
        xlCut = 2
    End Enum

    Public Class Application
        Friend Active As Workbook
        Friend Clipboard As Range
        ''' <summary>
        ''' These three flags are only stored and nothing in this stub reads them, whereas in Excel
        ''' they suppress prompts, screen redraws and event handlers.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property CutCopyMode As XlCutCopyMode
        ''' <summary>
        ''' This is always "16.0" here, while Excel reports the version that is running.
        ''' </summary>
        Public ReadOnly Property Version As String = "16.0"
        Public ReadOnly Property Workbooks As Workbooks
        Public Property Selection As Object

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                ' With no workbook open, Active is Nothing and this throws, where Excel gives
                ' Nothing; each call also wraps the sheet in a new Worksheet object.
                Return New Worksheet(Active, Active.ActiveXl)
            End Get
        End Property

        ''' <summary>Asks for a reference such as AD1 or C:C; gives that range of the active sheet,
        ''' or False on Cancel.</summary>
        Public Function InputBox(Prompt As String, Optional Type As Object = Nothing) As Object
            ' Type is ignored and the text is always read as an address on the active sheet.
            ' Excel's InputBox with Type 8 checks the reference, accepts other sheets and asks
            ' again on bad input, while here the text goes straight to ClosedXML.
            Using dlg As New Form With {.Text = "Microsoft Excel", .Width = 360, .Height = 150}
                Dim box As New TextBox With {.Top = 35, .Left = 10, .Width = 320}
                Dim ok As New Button With {.Text = "确定", .Top = 70, .Left = 170, .DialogResult = DialogResult.OK}
                Dim cancel As New Button With {.Text = "取消", .Top = 70, .Left = 255, .DialogResult = DialogResult.Cancel}
                dlg.Controls.AddRange({New Label With {.Text = Prompt, .Top = 10, .Left = 10, .Width = 320}, box, ok, cancel})
                dlg.AcceptButton = ok
                dlg.CancelButton = cancel
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                Return ActiveSheet.Range(box.Text)
            End Using
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly _app As Application
        Friend ReadOnly List As New List(Of Workbook)
        Private _added As Integer

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public Function Add() As Workbook
            Dim xl As New XLWorkbook()
            xl.AddWorksheet("Sheet1")
            Return Track(xl)
        End Function

        ''' <summary>Keeps a new workbook as BookN, with no path, and makes it active.</summary>
        Friend Function Track(xl As XLWorkbook) As Workbook
            _added += 1
            Return Track(New Workbook(_app, xl, "Book" & _added))
        End Function

        Private Function Track(wb As Workbook) As Workbook
            List.Add(wb)
            _app.Active = wb
            Return wb
        End Function

        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing) As Workbook
            Dim wb = New Workbook(_app, New XLWorkbook(IO.Path.GetFullPath(Filename)), "")
            wb.Locate(Filename)
            Return Track(wb)
        End Function

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then
                    Return List.First(Function(w) w.Name = Index OrElse IO.Path.GetFileNameWithoutExtension(w.Name) = Index)
                End If
                Return List(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly Xl As XLWorkbook
        Friend ActiveXl As IXLWorksheet
        Public ReadOnly Property Worksheets As Sheets
        Public ReadOnly Property Name As String
        Public ReadOnly Property Path As String = ""

        Friend Sub New(app As Application, xl As XLWorkbook, name As String)
            Me.App = app
            Me.Xl = xl
            Me.Name = name
            Worksheets = New Sheets(Me)
            ActiveXl = If(xl.Worksheets.FirstOrDefault(Function(w) w.TabActive), xl.Worksheet(1))
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Friend Sub Locate(filename As String)
            Dim full = IO.Path.GetFullPath(filename)
            _Name = IO.Path.GetFileName(full)
            _Path = IO.Path.GetDirectoryName(full)
        End Sub

        Public Sub SaveAs(Filename As String)
            If IO.Path.GetExtension(Filename) = "" Then Filename &= ".xlsx"
            Locate(Filename)
            ActiveXl.SetTabActive()
            ' An existing file is overwritten without a word, where Excel asks first unless
            ' DisplayAlerts is False.
            Xl.SaveAs(IO.Path.Combine(Path, Name))
        End Sub

        Public Sub Close(Optional SaveChanges As Object = False)
            ' A workbook that was never saved has no path, so it closes unsaved even when
            ' SaveChanges is True, where Excel would ask for a file name. The default of False
            ' also differs from Excel, which prompts when the argument is omitted and there are
            ' unsaved changes.
            If SaveChanges AndAlso Path <> "" Then SaveAs(IO.Path.Combine(Path, Name))
            App.Workbooks.List.Remove(Me)
            If App.Active Is Me Then App.Active = App.Workbooks.List.LastOrDefault()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly _wb As Workbook

        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub

        ''' <summary>Adds SheetN (the first free N) before the active sheet and activates it.</summary>
        Public Function Add() As Worksheet
            Dim n = 1
            While _wb.Xl.Worksheets.Contains("Sheet" & n)
                n += 1
            End While
            _wb.ActiveXl = _wb.Xl.Worksheets.Add("Sheet" & n, _wb.ActiveXl.Position)
            Return New Worksheet(_wb, _wb.ActiveXl)
        End Function

        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return New Worksheet(_wb, _wb.Xl.Worksheet(CStr(Index)))
                Return New Worksheet(_wb, _wb.Xl.Worksheet(CInt(Index)))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _wb.Xl.Worksheets.Count
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Xl As IXLWorksheet

        Friend Sub New(book As Workbook, xl As IXLWorksheet)
            Me.Book = book
            Me.Xl = xl
        End Sub

        Public Property Name As String
            Get
                Return Xl.Name
            End Get
            Set(value As String)
                Xl.Name = value
            End Set
        End Property

        ''' <summary>Hiding the active sheet activates the first visible one, as Excel does.</summary>
        Public Property Visible As XlSheetVisibility
            Get
                If Xl.Visibility = XLWorksheetVisibility.Visible Then Return XlSheetVisibility.xlSheetVisible
                Return If(Xl.Visibility = XLWorksheetVisibility.VeryHidden, XlSheetVisibility.xlSheetVeryHidden, 0)
            End Get
            Set(value As XlSheetVisibility)
                Xl.Visibility = If(value = XlSheetVisibility.xlSheetVisible, XLWorksheetVisibility.Visible,
                                   If(value = XlSheetVisibility.xlSheetVeryHidden, XLWorksheetVisibility.VeryHidden, XLWorksheetVisibility.Hidden))
                If value <> XlSheetVisibility.xlSheetVisible AndAlso Book.ActiveXl Is Xl Then
                    Book.ActiveXl = Book.Xl.Worksheets.OrderBy(Function(w) w.Position).FirstOrDefault(Function(w) w.Visibility = XLWorksheetVisibility.Visible)
                End If
            End Set
        End Property

        Public Sub Activate()
            Book.ActiveXl = Xl
        End Sub

        Public ReadOnly Property Range(Cell1 As Object) As Range
            Get
                Return Cells.Range(Cell1)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, Xl.Range(1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber))
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Cells.Rows
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Cells.Columns
            End Get
        End Property

        ''' <summary>From the first to the last used cell; A1 alone on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Return New Range(Me, If(Xl.RangeUsed(XLCellsUsedOptions.All), Xl.Range("A1")))
            End Get
        End Property

        ''' <summary>Copies this sheet alone into a new workbook, which becomes active.</summary>
        Public Sub Copy()
            Dim xl As New XLWorkbook()
            Me.Xl.CopyTo(xl, Name).Visibility = Me.Xl.Visibility
            Book.App.Workbooks.Track(xl)
        End Sub

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Xl.PageSetup)
            End Get
        End Property
    End Class

    Public Class PageSetup
        Private ReadOnly _xl As IXLPageSetup

        Friend Sub New(xl As IXLPageSetup)
            _xl = xl
        End Sub

        Public Property PrintArea As String
            Get
                ' This throws when no print area is set, since First finds nothing, where Excel
                ' gives an empty string.
                Return _xl.PrintAreas.First().RangeAddress.ToString(XLReferenceStyle.A1)
            End Get
            Set(value As String)
                _xl.PrintAreas.Clear()
                _xl.PrintAreas.Add(value.ToUpperInvariant())
            End Set
        End Property

        Public WriteOnly Property LeftHeader As String
            Set(value As String)
                _xl.Header.Left.Clear()
                _xl.Header.Left.AddText(value)
            End Set
        End Property
    End Class

    Public Class Range
        Private Enum Kind
            Cells
            Rows
            Columns
        End Enum

        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Xl As IXLRange
        Private ReadOnly _kind As Kind

        Friend Sub New(sheet As Worksheet, xl As IXLRange)
            Me.New(sheet, xl, Kind.Cells)
        End Sub

        Private Sub New(sheet As Worksheet, xl As IXLRange, kind As Kind)
            Me.Sheet = sheet
            Me.Xl = xl
            _kind = kind
        End Sub

        ''' <summary>On Cells the cell (row, column); on Rows the rows 4 or "1:6"; on Columns the
        ''' columns "G:H", all counted from this range's top-left. Setting it sets that value.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Dim parts = CStr(RowIndex).Split(":"c)
                Select Case _kind
                    Case Kind.Rows
                        Return New Range(Sheet, Xl.Range(CInt(parts(0)), 1, CInt(parts.Last()), Xl.ColumnCount()))
                    Case Kind.Columns
                        Return New Range(Sheet, Xl.Range(1, XLHelper.GetColumnNumberFromLetter(parts(0)), Xl.RowCount(),
                                                         XLHelper.GetColumnNumberFromLetter(parts.Last())))
                End Select
                Return New Range(Sheet, Xl.Cell(CInt(RowIndex), CInt(ColumnIndex)).AsRange())
            End Get
            Set(value As Object)
                If TypeOf value Is Range Then value = value.Value
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public ReadOnly Property Range(Cell1 As Object) As Range
            Get
                Return New Range(Sheet, Xl.Range(CStr(Cell1).ToUpperInvariant()))
            End Get
        End Property

        ''' <summary>One cell gives its value (Nothing when empty); several give a 2-D array with
        ''' lower bounds 1. One value fills every cell; a 2-D array fills the cells of its shape.</summary>
        Public Property Value As Object
            Get
                If Xl.RowCount() = 1 AndAlso Xl.ColumnCount() = 1 Then Return ToObject(Xl.FirstCell().Value)
                Dim values = Array.CreateInstance(GetType(Object), {Xl.RowCount(), Xl.ColumnCount()}, {1, 1})
                For Each cell In Xl.CellsUsed()
                    values.SetValue(ToObject(cell.Value), cell.Address.RowNumber - Row + 1, cell.Address.ColumnNumber - Column + 1)
                Next
                Return values
            End Get
            Set(value As Object)
                Dim values = TryCast(value, Array)
                If values Is Nothing Then
                    Xl.Value = ToCellValue(value)
                    Return
                End If
                ' The whole array is written from the top-left cell whatever this range's size,
                ' while Excel writes only within the range.
                For r = 0 To values.GetLength(0) - 1
                    For c = 0 To values.GetLength(1) - 1
                        Xl.Cell(r + 1, c + 1).Value = ToCellValue(values.GetValue(r + values.GetLowerBound(0), c + values.GetLowerBound(1)))
                    Next
                Next
            End Set
        End Property

        Public Property Value2 As Object
            Get
                ' This is the same as Value here, so dates come back as DateTime, whereas Excel's
                ' Value2 gives dates as Double serial numbers.
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, Xl, Kind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, Xl, Kind.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If _kind = Kind.Rows Then Return Xl.RowCount()
                If _kind = Kind.Columns Then Return Xl.ColumnCount()
                Return Xl.RowCount() * Xl.ColumnCount()
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return Xl.RangeAddress.FirstAddress.RowNumber
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Xl.RangeAddress.FirstAddress.ColumnNumber
            End Get
        End Property

        Private ReadOnly Property LastRow As Integer
            Get
                Return Xl.RangeAddress.LastAddress.RowNumber
            End Get
        End Property

        ''' <summary>End(3), xlUp, as Ctrl+Up: the top of the filled block this cell and the one
        ''' above are in, else the nearest filled cell above, else row 1.</summary>
        Public ReadOnly Property [End](Direction As Object) As Range
            Get
                ' Direction is ignored, so every call acts as xlUp.
                Dim column = Sheet.Xl.Column(Me.Column)
                Dim filled = Function(n As Integer) Not column.Cell(n).Value.IsBlank
                Dim r = Row
                If r > 1 AndAlso filled(r) AndAlso filled(r - 1) Then
                    While r > 1 AndAlso filled(r - 1)
                        r -= 1
                    End While
                ElseIf r > 1 Then
                    Dim last = column.LastCellUsed()
                    r = Math.Max(1, Math.Min(r - 1, If(last Is Nothing, 1, last.Address.RowNumber)))
                    While r > 1 AndAlso Not filled(r)
                        r -= 1
                    End While
                End If
                Return New Range(Sheet, column.Cell(r).AsRange())
            End Get
        End Property

        Public ReadOnly Property Resize(RowSize As Object, ColumnSize As Object) As Range
            Get
                Return New Range(Sheet, Sheet.Xl.Range(Row, Column, Row + RowSize - 1, Column + ColumnSize - 1))
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Sheet.Xl.Range(Row, 1, LastRow, XLHelper.MaxColumnNumber), Kind.Rows)
            End Get
        End Property

        ''' <summary>With no destination, puts this range on the clipboard; else copies values,
        ''' formats and merged areas to the destination's top-left.</summary>
        Public Function Copy(Optional Destination As Object = Nothing) As Object
            If Destination Is Nothing Then
                ' The range is only remembered on this Application and nothing reaches the Windows
                ' clipboard, unlike Excel's Copy.
                Sheet.Book.App.Clipboard = Me
            Else
                Xl.CopyTo(CType(Destination, Range).Xl.FirstCell())
            End If
            Return True
        End Function

        Public Function PasteSpecial(Optional Paste As Object = Nothing) As Object
            ' Paste is ignored, so every paste brings values, formats and merged areas, as
            ' xlPasteAll would.
            Return Sheet.Book.App.Clipboard.Copy(Me)
        End Function

        Public Function [Select]() As Object
            Sheet.Book.App.Selection = Me
            Return True
        End Function

        ''' <summary>Writes the recordset's remaining records from this cell on, one row a record.</summary>
        Public Function CopyFromRecordset(Data As Object) As Integer
            Dim records As ADODB.Recordset = Data
            Dim n = 0
            While Not records.EOF
                For c = 0 To records.Current.Length - 1
                    Xl.FirstCell().CellBelow(n).CellRight(c).Value = ToCellValue(records.Current(c))
                Next
                records.MoveNext()
                n += 1
            End While
            Return n
        End Function

        Public Property RowHeight As Object
            Get
                Return Sheet.Xl.Row(Row).Height
            End Get
            Set(value As Object)
                Sheet.Xl.Rows(Row, LastRow).Height = value
            End Set
        End Property

        ''' <summary>The rows' heights added, in points.</summary>
        Public ReadOnly Property Height As Object
            Get
                Return Enumerable.Range(Row, LastRow - Row + 1).Sum(Function(r) Sheet.Xl.Row(r).Height)
            End Get
        End Property

        Public WriteOnly Property ColumnWidth As Object
            Set(value As Object)
                Sheet.Xl.Columns(Column, Xl.RangeAddress.LastAddress.ColumnNumber).Width = value
            End Set
        End Property

        ''' <summary>Whole rows take a row style, as Excel keeps them, rather than a style in each cell.</summary>
        Private ReadOnly Property Style As IXLStyle
            Get
                If Xl.ColumnCount() = XLHelper.MaxColumnNumber Then Return Sheet.Xl.Rows(Row, LastRow).Style
                Return Xl.Style
            End Get
        End Property

        Public Property WrapText As Object
            Get
                Return Xl.FirstCell().Style.Alignment.WrapText
            End Get
            Set(value As Object)
                Style.Alignment.WrapText = value
            End Set
        End Property

        Public Property MergeCells As Object
            Get
                Return Xl.IsMerged()
            End Get
            Set(value As Object)
                If value Then Xl.Merge() Else Xl.Unmerge()
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Style.Font)
            End Get
        End Property

        Public WriteOnly Property HorizontalAlignment As XlHAlign
            Set(value As XlHAlign)
                Style.Alignment.Horizontal = If(value = XlHAlign.xlHAlignCenter, XLAlignmentHorizontalValues.Center,
                    If(value = XlHAlign.xlHAlignJustify, XLAlignmentHorizontalValues.Justify,
                    If(value = XlHAlign.xlHAlignLeft, XLAlignmentHorizontalValues.Left, XLAlignmentHorizontalValues.Right)))
            End Set
        End Property

        Public WriteOnly Property VerticalAlignment As XlVAlign
            Set(value As XlVAlign)
                ' Any value sets centre alignment; only xlVAlignCenter is defined here.
                Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Style.Fill)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Xl)
            End Get
        End Property

        Public Property NumberFormatLocal As Object
            Get
                Return Xl.FirstCell().Style.NumberFormat.Format
            End Get
            Set(value As Object)
                Style.NumberFormat.Format = value
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly _xl As IXLFont

        Friend Sub New(xl As IXLFont)
            _xl = xl
        End Sub

        Public WriteOnly Property Size As Object
            Set(value As Object)
                _xl.FontSize = value
            End Set
        End Property

        Public WriteOnly Property Name As Object
            Set(value As Object)
                _xl.FontName = value
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly _xl As IXLFill

        Friend Sub New(xl As IXLFill)
            _xl = xl
        End Sub

        Public WriteOnly Property ColorIndex As Object
            Set(value As Object)
                _xl.BackgroundColor = XLColor.FromIndex(value)
            End Set
        End Property
    End Class

    ''' <summary>LineStyle 1 draws a thin line on every edge of every cell; Item gives one edge of
    ''' the range.</summary>
    Public Class Borders
        Private ReadOnly _xl As IXLRange

        Friend Sub New(xl As IXLRange)
            _xl = xl
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                _xl.Style.Border.OutsideBorder = Border.Thin(value)
                _xl.Style.Border.InsideBorder = Border.Thin(value)
            End Set
        End Property

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(_xl, Index)
            End Get
        End Property
    End Class

    Public Class Border
        Private ReadOnly _xl As IXLRange
        Private ReadOnly _index As XlBordersIndex

        Friend Sub New(xl As IXLRange, index As XlBordersIndex)
            _xl = xl
            _index = index
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                If _index = XlBordersIndex.xlEdgeBottom Then _xl.LastRow().Style.Border.BottomBorder = Thin(value)
                If _index = XlBordersIndex.xlEdgeRight Then _xl.LastColumn().Style.Border.RightBorder = Thin(value)
            End Set
        End Property

        ''' <summary>LineStyle 1 (xlContinuous) is a thin line; anything else draws none.</summary>
        Friend Shared Function Thin(lineStyle As Object) As XLBorderStyleValues
            ' Excel's other line styles, such as dashes or double lines, come out as no border
            ' here.
            Return If(lineStyle = 1, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
        End Function
    End Class

End Namespace

Friend Module CellValues
    ''' <summary>A ClosedXML cell value as Excel gives it: Nothing when blank.</summary>
    Friend Function ToObject(value As XLCellValue) As Object
        If value.IsBlank Then Return Nothing
        If value.IsNumber Then Return value.GetNumber()
        If value.IsBoolean Then Return value.GetBoolean()
        If value.IsDateTime Then Return value.GetDateTime()
        ' Error values, and any other kind not tested above, come back as text, where Excel gives
        ' an error value for error cells.
        Return value.ToString()
    End Function

    ''' <summary>A value as ClosedXML keeps it: blank for Nothing and for a database Null.</summary>
    Friend Function ToCellValue(value As Object) As XLCellValue
        Return XLCellValue.FromObject(If(TypeOf value Is DBNull, Nothing, value))
    End Function
End Module

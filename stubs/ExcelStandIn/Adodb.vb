' Stand-in for ADODB with the ACE OLE DB provider, found by CreateObject through these ProgIds.
' It reads the saved .xlsx file with ClosedXML and runs the two statements the add-in sends.
Namespace ADODB

    <ProgId("ADODB.Connection")>
    Public Class Connection
        Friend Book As XLWorkbook
        Friend Header As Boolean

        ''' <summary>Takes the workbook file from "data source" and HDR from Extended Properties.</summary>
        Public Sub Open(ConnectionString As String)
            Book = New XLWorkbook(Regex.Match(ConnectionString, "data source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim())
            Header = Not Regex.IsMatch(ConnectionString, "HDR=NO", RegexOptions.IgnoreCase)
        End Sub

        Public Function Execute(CommandText As String) As Recordset
            Dim records As New Recordset
            records.Open(CommandText, Me)
            Return records
        End Function

        Public Sub Close()
            Book.Dispose()
        End Sub
    End Class

    <ProgId("ADODB.Recordset")>
    Public Class Recordset
        Private _names As New List(Of String)
        Private _records As New List(Of Object())
        Private _position As Integer

        ''' <summary>Table [Name$] is sheet Name's used range from A1. With HDR=YES row 1 names the
        ''' fields (F1, F2, ... where it is empty) and the records are rows 2 on.</summary>
        Public Sub Open(Source As Object, ActiveConnection As Object, Optional CursorType As Object = Nothing, Optional LockType As Object = Nothing)
            Dim connection As Connection = ActiveConnection
            Dim distinct = Regex.Match(Source, "^\s*SELECT\s+DISTINCT\s+(\w+)\s+FROM\s+\[(.+)\$\]\s*$", RegexOptions.IgnoreCase)
            Dim where = Regex.Match(Source, "^\s*SELECT\s+\*\s+FROM\s+\[(.+)\$\]\s+WHERE\s+(\w+)\s*=\s*'((?:[^']|'')*)'\s*$", RegexOptions.IgnoreCase)
            If Not distinct.Success AndAlso Not where.Success Then Throw New NotSupportedException("Statement not supported: " & Source)
            Dim sheet = connection.Book.Worksheet(If(distinct.Success, distinct.Groups(2), where.Groups(1)).Value)
            Dim last = If(sheet.RangeUsed()?.RangeAddress.LastAddress, sheet.Cell(1, 1).Address)
            Dim first = If(connection.Header, 2, 1)
            For c = 1 To last.ColumnNumber
                Dim title = sheet.Cell(1, c).Value
                _names.Add(If(connection.Header AndAlso Not title.IsBlank, title.ToString(), "F" & c))
            Next
            For r = first To last.RowNumber
                Dim record(_names.Count - 1) As Object
                For c = 0 To record.Length - 1
                    record(c) = If(ToObject(sheet.Cell(r, c + 1).Value), DBNull.Value)
                Next
                _records.Add(record)
            Next
            Dim field = FieldIndex(If(distinct.Success, distinct.Groups(1), where.Groups(2)).Value)
            If field < 0 Then Throw New ArgumentException("No field named in: " & Source)
            If where.Success Then
                Dim text = where.Groups(3).Value.Replace("''", "'")
                _records = _records.Where(Function(record) Not IsDBNull(record(field)) AndAlso CStr(record(field)) = text).ToList()
            Else
                _names = New List(Of String) From {_names(field)}
                _records = _records.Select(Function(record) record(field)).Distinct().
                    OrderBy(Function(v) Not IsDBNull(v)).ThenBy(Function(v) v, Comparer(Of Object).Create(AddressOf Ascending)).
                    Select(Function(v) New Object() {v}).ToList()
            End If
        End Sub

        ''' <summary>Null first, then values of one type in their order, as ACE sorts.</summary>
        Private Shared Function Ascending(a As Object, b As Object) As Integer
            If IsDBNull(a) OrElse IsDBNull(b) OrElse a.GetType() IsNot b.GetType() Then Return String.CompareOrdinal(a.GetType().Name, b.GetType().Name)
            Return Comparer.Default.Compare(a, b)
        End Function

        Public ReadOnly Property RecordCount As Integer
            Get
                Return _records.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return _position >= _records.Count
            End Get
        End Property

        Friend ReadOnly Property Current As Object()
            Get
                Return _records(_position)
            End Get
        End Property

        Public Sub MoveNext()
            _position += 1
        End Sub

        Public Sub Close()
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Return New Field With {.Value = Current(FieldIndex(CStr(Index)))}
            End Get
        End Property

        ''' <summary>Field names are matched regardless of case, as ACE does; -1 when none fits.</summary>
        Private Function FieldIndex(name As String) As Integer
            Return _names.FindIndex(Function(n) n.Equals(name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class Field
        Public Property Value As Object
    End Class
End Namespace

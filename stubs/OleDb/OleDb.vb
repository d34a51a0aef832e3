' Stand-in for System.Data.OleDb with the ACE provider for workbooks: called members only. Compiled
' into the add-in, so it wins over System.Data.dll's types (whose Open fails under Mono). Reads the
' workbook named by "Data Source=" through ClosedXML, first row as header (HDR=YES).
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

Namespace Global.System.Data.OleDb
    Public NotInheritable Class OleDbMetaDataCollectionNames
        Public Const Tables As String = "Tables"
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Friend Workbook As XLWorkbook

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Workbook Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Sub New(ConnectionString As String)
            Me.ConnectionString = ConnectionString
        End Sub

        ''' <summary>Throws OleDbException when the file is missing, unreadable or no workbook.</summary>
        Public Sub Open()
            Dim builder As New DbConnectionStringBuilder() With {.ConnectionString = ConnectionString}
            Try
                Using fs As New FileStream(CStr(builder("Data Source")), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Workbook = New XLWorkbook(fs)
                End Using
            Catch ex As Exception
                Throw New OleDbException(ex.Message, ex.HResult)
            End Try
        End Sub

        Public Sub Close()
            If Workbook IsNot Nothing Then Workbook.Dispose()
            Workbook = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' "Tables" only: each worksheet as Name$, each workbook-scoped name of one cell range as
        ''' Name; names with characters other than letters, digits and _ in apostrophes.
        ''' </summary>
        Public Function GetSchema(collectionName As String) As DataTable
            If String.Compare(collectionName, OleDbMetaDataCollectionNames.Tables, True) <> 0 Then Throw New NotSupportedException(collectionName)
            Dim dt As New DataTable(collectionName)
            dt.Columns.Add("TABLE_NAME")
            dt.Columns.Add("TABLE_TYPE")
            Dim names = Workbook.Worksheets.Select(Function(w) w.Name & "$").Concat(
                Workbook.DefinedNames.Where(Function(n) n.Ranges.Count = 1).Select(Function(n) n.Name))
            For Each n In names
                dt.Rows.Add(If(Regex.IsMatch(n, "[^\w$]"), "'" & n.Replace("'", "''") & "'", n), "TABLE")
            Next
            Return dt
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As OleDbConnection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        ''' <summary>
        ''' Runs "SELECT [TOP n] * [, True|False AS Name ...] FROM [Sheet$ or Name]". A column whose
        ''' filled cells are all numbers is Double, all dates DateTime, all booleans Boolean, else
        ''' String; empty cells are DBNull; True/False columns are Int16 -1/0 as ACE gives them.
        ''' </summary>
        Public Function Fill(dataTable As DataTable) As Integer
            Dim m = Regex.Match(SelectCommand.CommandText, "^\s*SELECT\s+(TOP\s+(?<top>\d+)\s+)?\*(\s*,\s*(?<const>True|False)\s+AS\s+(?<as>\w+))*\s+FROM\s+\[(?<src>[^\]]+)\]\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException(SelectCommand.CommandText)
            Dim xl = SelectCommand.Connection.Workbook
            Dim source = m.Groups("src").Value.Trim("'"c).Replace("''", "'")
            Dim sheet As IXLWorksheet = Nothing
            Dim rng As IXLRange
            If source.EndsWith("$") AndAlso xl.TryGetWorksheet(source.TrimEnd("$"c), sheet) Then
                rng = If(sheet.RangeUsed(), sheet.Range("A1"))
            ElseIf xl.DefinedNames.Contains(source) AndAlso xl.DefinedNames.DefinedName(source).Ranges.Count = 1 Then
                rng = xl.DefinedNames.DefinedName(source).Ranges.First()
            Else
                Throw New OleDbException("The table '" & source & "' is neither a worksheet nor a name of cells in the workbook.", 0)
            End If

            ' Data rows after the header; empty rows at the end are left out, TOP n cuts the rest.
            Dim lastRow = rng.RowCount()
            Do While lastRow > 1 AndAlso rng.Row(lastRow).Cells().All(Function(c) c.IsEmpty())
                lastRow -= 1
            Loop
            If m.Groups("top").Success Then lastRow = Math.Min(lastRow, CInt(m.Groups("top").Value) + 1)

            Dim columns As New List(Of DataColumn)
            For c = 1 To rng.ColumnCount()
                Dim column = rng.Column(c)
                Dim cells = Enumerable.Range(2, lastRow - 1).Select(Function(r) column.Cell(r).Value).Where(Function(v) Not v.IsBlank).ToList()
                Dim type = GetType(String)
                If cells.Count > 0 AndAlso cells.All(Function(v) v.IsNumber) Then type = GetType(Double)
                If cells.Count > 0 AndAlso cells.All(Function(v) v.IsDateTime) Then type = GetType(DateTime)
                If cells.Count > 0 AndAlso cells.All(Function(v) v.IsBoolean) Then type = GetType(Boolean)
                Dim name = rng.Cell(1, c).GetFormattedString()
                If name = "" OrElse dataTable.Columns.Contains(name) Then name = "F" & c
                columns.Add(dataTable.Columns.Add(name, type))
            Next
            For i = 0 To m.Groups("as").Captures.Count - 1
                dataTable.Columns.Add(m.Groups("as").Captures(i).Value, GetType(Short)).DefaultValue = If(String.Compare(m.Groups("const").Captures(i).Value, "True", True) = 0, -1S, 0S)
            Next

            For r = 2 To lastRow
                Dim row = dataTable.NewRow()
                For c = 1 To columns.Count
                    Dim cell = rng.Cell(r, c)
                    If cell.Value.IsBlank Then
                        row(columns(c - 1)) = DBNull.Value
                    ElseIf columns(c - 1).DataType Is GetType(String) Then
                        row(columns(c - 1)) = cell.GetFormattedString()
                    ElseIf columns(c - 1).DataType Is GetType(Double) Then
                        row(columns(c - 1)) = cell.Value.GetNumber()
                    ElseIf columns(c - 1).DataType Is GetType(DateTime) Then
                        row(columns(c - 1)) = cell.Value.GetDateTime()
                    Else
                        row(columns(c - 1)) = cell.Value.GetBoolean()
                    End If
                Next
                dataTable.Rows.Add(row)
            Next
            Return lastRow - 1
        End Function
    End Class

    Public Class OleDbError
        Public ReadOnly Property Message As String
        Public ReadOnly Property NativeError As Integer

        Friend Sub New(Message As String, NativeError As Integer)
            Me.Message = Message
            Me.NativeError = NativeError
        End Sub
    End Class

    ''' <summary>ErrorCode is always E_FAIL (-2147467259); Errors(0).NativeError holds the cause's code.</summary>
    Public Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Public ReadOnly Property Errors As New List(Of OleDbError)

        Friend Sub New(Message As String, NativeError As Integer)
            MyBase.New(Message, -2147467259)
            Errors.Add(New OleDbError(Message, NativeError))
        End Sub
    End Class
End Namespace

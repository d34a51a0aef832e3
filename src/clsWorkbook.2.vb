' Reads the table schema of a workbook through OLE DB and sorts the entries into worksheet names
' and named ranges. The connection string comes from clsFunctions.GetConnectionString for
' Filename. GetTables replaces both lists on each call that finds schema rows, so the lists stay
' Nothing until then.
Imports System.Data.OleDb
Public Class clsWorkbook
    Private Const _cCodeWorksheet = "$"
    Private Const _cErrorMessageRead = "Fehler beim Lesen: "
    Private Const _cErrorConnectionString = "Die Verbindungszeichenfolge konnte nicht zusammengestellt werden."
    Private _Filename As String
    Private _Worksheets As List(Of String)
    Private _NamedRanges As List(Of String)

    Public Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(value As String)
            _Filename = value
        End Set
    End Property

    Public ReadOnly Property Worksheets() As List(Of String)
        Get
            Return _Worksheets
        End Get
    End Property

    Public ReadOnly Property NamedRanges() As List(Of String)
        Get
            Return _NamedRanges
        End Get
    End Property

    Public Sub New()

    End Sub
    Public Sub New(Filename As String)
        _Filename = Filename
    End Sub
    Public Sub GetTables()
        Dim ConnectionString = clsFunctions.GetConnectionString(Filename)
        Dim dt As DataTable
        Dim TableName As String

        ' An empty connection string raises ArgumentException before any connection is attempted.
        If ConnectionString.Length > 0 Then
            Try
                Using Conn As New OleDbConnection(ConnectionString)
                    Conn.Open()
                    ' The Tables schema yields one row per sheet or range, with TABLE_NAME and
                    ' TABLE_TYPE columns.
                    dt = Conn.GetSchema("Tables")
                    If dt.Rows.Count > 0 Then
                        _Worksheets = New List(Of String)
                        _NamedRanges = New List(Of String)

                        For Each dr As DataRow In dt.Rows
                            TableName = dr("TABLE_Name").ToString()
                            ' Quoted names lose their surrounding quotes and doubled quotes
                            ' collapse, so 'Bob''s$' becomes Bob's$.
                            If TableName.StartsWith("'") Then TableName = TableName.Substring("'".Length)
                            If TableName.EndsWith("'") Then TableName = clsFunctions.CutRightCharacters(TableName, "'")
                            TableName = TableName.Replace("''", "'")
                            ' Only rows whose type equals Table, ignoring case, are kept; names
                            ' ending in $ count as worksheets and all others as named ranges.
                            If String.Compare(dr("TABLE_Type").ToString(), "Table", True) = 0 Then
                                If TableName.EndsWith(_cCodeWorksheet) Then
                                    _Worksheets.Add(clsFunctions.CutRightCharacters(TableName, _cCodeWorksheet))
                                Else
                                    _NamedRanges.Add(TableName)
                                End If
                            End If
                        Next
                    End If
                    Conn.Close()
                End Using
            Catch ex As OleDbException
                ' OLE DB errors get a read-failure prefix and a line break; other errors are
                ' rethrown with their message only.
                Throw New Exception(_cErrorMessageRead & Environment.NewLine & ex.Message)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        Else
            Throw New ArgumentException(_cErrorConnectionString)
        End If
    End Sub
End Class

' Reads recipient rows from a data source through OLE DB into a DataTable, using a SELECT built
' from the Datasource, Filter and AdditionalColumns properties. GetRecords gets the connection
' string for Filename and runs the query. It then appends a numbered SerienmailID column and makes
' it the primary key, so each row can be addressed by a stable ID. The last result stays available
' through Recipients.
Imports System.Data.OleDb
Imports System.Text

Public Class clsDatasource

#Region "Felder"
  Private Const _cCodeWorksheet As String = "$"
  Private _cErrorMessageRead As String
  Private _cErrorConnectionString As String
  Private Const _cSelect As String = "SELECT "
  Private Const _cAllColumns As String = " * "
  Private Const _cFrom As String = "  FROM  "
  Private Const _cWhere As String = " WHERE "
  Private Const _cBracketOpen As String = "["
  Private Const _cBracketClose As String = "]"
  Private Const _cTop As String = " TOP "
  Private Const _cColumnNameID As String = "SerienmailID"
  Private Const _cBlank As String = " "

  Private _Filename As String
  Private _Datasource As String
  Private _Filter As String
  Private _dtRecipients As DataTable
  Private _AdditionalColumns As String
#End Region

#Region "Eigenschaften"
  Public Property Filename() As String
    Get
      Return _Filename
    End Get
    Set(ByVal value As String)
      _Filename = value
    End Set
  End Property
  Public Property Datasource() As String
    Get
      Return _Datasource
    End Get
    Set(ByVal value As String)
      _Datasource = value
    End Set
  End Property


  Public Property Filter() As String
    Get
      Return _Filter
    End Get
    Set(ByVal value As String)
      _Filter = value
    End Set
  End Property
  Public ReadOnly Property Recipients() As DataTable
    Get
      Return _dtRecipients
    End Get
  End Property
  Public Property AdditionalColumns As String
    Get
      Return _AdditionalColumns
    End Get
    Set(ByVal value As String)
      _AdditionalColumns = value
    End Set
  End Property
#End Region

  Sub New()
    _cErrorMessageRead = My.Resources.clsDatasourceStrings.ErrorMessageRead
    _cErrorConnectionString = My.Resources.clsDatasourceStrings.ErrorConnectionString
  End Sub
  Sub New(ByVal Filename As String)
    Me.New()
    _Filename = Filename
  End Sub
  ''' <summary>
  ''' A MaxRecords of 0 or less reads all rows, while a positive value adds TOP n. An empty SQL (no
  ''' Datasource set) or an empty connection string raises ArgumentException with the
  ''' connection-string message.
  ''' </summary>
  Public Function GetRecords(Optional ByVal MaxRecords As Integer = 0) As DataTable
    Dim Connectionstring As String

    Dim adaRecipients As New OleDbDataAdapter
    Connectionstring = clsFunctions.GetConnectionString(Me.Filename)
    Dim SQL As String
    SQL = BuildSql(MaxRecords)

    If Connectionstring.Length > 0 And SQL.Length > 0 Then
      ' The field is replaced before the read, so Recipients already refers to the new table even
      ' if the read then fails.
      _dtRecipients = New DataTable
      Try
        Using cn As New OleDbConnection(Connectionstring)
          cn.Open()
          Using cmd As New OleDbCommand(SQL, cn)
            cmd.CommandType = System.Data.CommandType.Text
            adaRecipients.SelectCommand = cmd
            adaRecipients.Fill(_dtRecipients)

            ' The ID column is added after Fill, so it becomes the last column and is numbered in
            ' the order the rows were read. A source column already named SerienmailID makes the add fail,
            ' and that error is rethrown below.
            AddDataColumnForPrimaryKey()
            FillDataColumnPrimaryKey()
            With _dtRecipients
              .PrimaryKey = New DataColumn() {.Columns(_cColumnNameID)}
            End With
          End Using
          cn.Close()
        End Using
      Catch oleEx As OleDbException
        ' OLE DB errors carry the localized read-error text plus the provider message on a new
        ' line; any other error is rethrown with its message only.
        Throw New Exception(_cErrorMessageRead & " " & Environment.NewLine & oleEx.Message)
      Catch ex As Exception
        Throw New Exception(ex.Message)
      End Try

    Else
      Throw New ArgumentException(_cErrorConnectionString)
    End If

    Return _dtRecipients
  End Function

  Private Sub AddDataColumnForPrimaryKey()
    Dim dcID As DataColumn

    ' AutoIncrement only covers rows added later; rows already loaded by Fill get their values
    ' from FillDataColumnPrimaryKey.
    dcID = _dtRecipients.Columns.Add(_cColumnNameID, GetType(System.Int32))
    dcID.AutoIncrement = True
    dcID.AutoIncrementSeed = 1
    dcID.AutoIncrementStep = 1
  End Sub
  ''' <summary>
  ''' Numbers rows 1..n in table order, so three rows get 1, 2 and 3 and the values are unique
  ''' before the column becomes the primary key.
  ''' </summary>
  Private Sub FillDataColumnPrimaryKey()
    If _dtRecipients.Rows.Count > 0 Then
      For i As Integer = 0 To _dtRecipients.Rows.Count - 1
        _dtRecipients.Rows(i).Item(_cColumnNameID) = i + 1
      Next
    End If
  End Sub
  ''' <summary>
  ''' Datasource = Exceldatei Worksheet; Fltler = Excelformel
  ''' </summary>
  Private Function BuildSql(ByVal MaxRecords As Integer) As String
    ' Example: Datasource 'Sheet1$', MaxRecords 10 and Filter '[Age] > 30' give 'SELECT  TOP 10 *
    ' ', then AdditionalColumns, then '  FROM  [Sheet1$] WHERE [Age] > 30'. AdditionalColumns
    ' follows '* ' directly, so it must bring its own leading comma.
    Dim strSQL As New StringBuilder

    ' Exceldatei
    If Not String.IsNullOrEmpty(_Datasource) Then
      strSQL.Append(_cSelect)
      If MaxRecords > 0 Then
        strSQL.Append(_cTop & MaxRecords.ToString)
      End If
      strSQL.Append(_cAllColumns & _AdditionalColumns)
      strSQL.Append(_cFrom & _cBracketOpen & _Datasource & _cBracketClose)
      If Not String.IsNullOrEmpty(_Filter) Then
        strSQL.Append(_cWhere & _Filter)
      End If
    End If
    Return strSQL.ToString
  End Function
End Class

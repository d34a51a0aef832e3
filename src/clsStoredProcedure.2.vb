' Runs a SQL Server stored procedure through one connection, command and reader kept in fields.
' The connection string must be set first, because assigning StoredProcedureName immediately opens
' the connection and builds the command. Parameters are added next, then SP_DataReader executes.
' Output and return values of a command run with ExecuteReader are only filled once the reader is
' closed, so CloseDatareader precedes the Get…Parameter calls and CloseConnection comes last.
Imports System.Data.SqlClient

Public Class clsStoredProcedure
    Dim _cnn As SqlClient.SqlConnection, _cmd As SqlCommand, _ConnectionString As String
    Dim _StoredProcedureName As String, _ErrorMessage As String
    Dim _dr As SqlDataReader
    ''' <summary>
    ''' Shared parameter name; AddReturnParameter adds it and GetReturnParameter looks it up by this
    ''' exact string.
    ''' </summary>
    Const _cReturnValue = "@Returnvalue"

    Public Sub New()

    End Sub
    Public Sub New(ConnectionString As String)
        _ConnectionString = ConnectionString
    End Sub

    Public WriteOnly Property ConnectionString() As String
        Set(value As String)
            Me._ConnectionString = value
        End Set
    End Property

    Public Property StoredProcedureName() As String
        Get
            Return _StoredProcedureName
        End Get
        Set(value As String)
            _StoredProcedureName = value
            ' Each assignment opens a fresh connection and replaces the command, so any parameters
            ' added earlier are gone; set the name before adding parameters.
            BuildCommand()
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    Public ReadOnly Property cmd() As SqlCommand
        Get
            Return _cmd
        End Get
    End Property
    Private Sub BuildCommand()
        _cnn = New SqlClient.SqlConnection(_ConnectionString)
        Try
            _cnn.Open()
            _cmd = New SqlClient.SqlCommand(_StoredProcedureName, _cnn)
            _cmd.CommandType = CommandType.StoredProcedure
        Catch ex As SqlClient.SqlException
            ' Errors from opening are rethrown as a plain Exception carrying only the message, so
            ' the SqlException type and error number are not kept.
            Throw New Exception(ex.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub AddInputParameter(Parametername As String, FieldType As System.Data.SqlDbType, Size As Integer, Value As Object)
        With _cmd.Parameters
            Select Case FieldType
                ' Size applies only to character and text types, for example NVarChar with Size
                ' 50; every other type uses its default size and Size is ignored.
                Case SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.NChar, SqlDbType.Text, SqlDbType.NText
                    .Add(Parametername, FieldType, Size).Value = Value
                Case Else
                    .Add(Parametername, FieldType).Value = Value
            End Select
        End With
    End Sub
    Public Sub AddInputParameterNumeric(Parametername As String, FieldType As System.Data.SqlDbType, Digits As Byte, NumericScale As Byte, Value As Decimal)
        With _cmd.Parameters.Add(Parametername, FieldType)
            ' Precision and scale shape Decimal values, for example Digits 10 and NumericScale 2
            ' allow up to 99999999.99.
            .Precision = Digits
            .Scale = NumericScale
            .Value = Value
        End With
    End Sub
    Public Sub AddOutputParameter(Parametername As String, Fieldtype As SqlDbType, Size As Integer)
        Dim para As New SqlParameter()
        With _cmd.Parameters
            Select Case Fieldtype
                Case SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.NChar, SqlDbType.Text, SqlDbType.NText
                    para = .Add(Parametername, Fieldtype, Size)
                Case Else
                    para = .Add(Parametername, Fieldtype)
            End Select
            para.Direction = ParameterDirection.Output
        End With
    End Sub
    Public Sub AddReturnParameter()
        Dim para As New SqlParameter()
        With _cmd.Parameters.Add(_cReturnValue, SqlDbType.Int)
            .Direction = ParameterDirection.ReturnValue
        End With
    End Sub
    ''' <summary>
    ''' Returns 0 on success, -2 for a SqlException with a German database-error prefix in
    ''' ErrorMessage, and -1 for any other exception; nothing is thrown, and GetDataReader returns
    ''' Nothing after a failure.
    ''' </summary>
    Public Function SP_DataReader() As Integer
        SP_DataReader = 0
        _dr = Nothing
        Try
            With _cmd
                _dr = .ExecuteReader
            End With
        Catch ex As SqlClient.SqlException
            SP_DataReader = -2
            _ErrorMessage = "Datenbankfehler: " & ex.Message
        Catch ex As Exception
            _ErrorMessage = ex.Message
            SP_DataReader = -1
        End Try
    End Function
    Public Function GetReturnParameter() As Integer
        ' Fails if AddReturnParameter was not called before execution, since the lookup is by
        ' name; the value is converted implicitly to Integer.
        GetReturnParameter = _cmd.Parameters.Item(_cReturnValue).Value
    End Function
    Public Function GetOutputParameterInteger(Parametername As String) As Integer
        GetOutputParameterInteger = _cmd.Parameters.Item(Parametername).Value
    End Function
    Public Function GetOutputParameterDecimal(Parametername As String) As Decimal
        GetOutputParameterDecimal = _cmd.Parameters.Item(Parametername).Value
    End Function
    Public Function GetDataReader() As SqlDataReader
        Return _dr
    End Function
    Public Sub CloseConnection()
        ' Requires a prior StoredProcedureName assignment, because _cnn is only created there.
        If _cnn.State = ConnectionState.Open Then _cnn.Close()
        _cnn = Nothing
    End Sub
    Public Sub CloseDatareader()
        If Not _dr Is Nothing Then _dr.Close()
        _dr = Nothing
    End Sub

End Class

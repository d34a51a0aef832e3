Imports System.Data.SqlClient

''' <summary>
''' Wraps one stored procedure call: the connection string must be set first, then
''' StoredProcedureName opens the connection and builds the command, parameters are added,
''' SP_DataReader runs it, and after CloseDatareader the output and return values can be read before
''' CloseConnection.
''' </summary>
Public Class clsStoredProcedure
    Private _cnn As SqlConnection
    Private _cmd As SqlCommand
    Private _ConnectionString As String
    Private _StoredProcedureName As String
    Private _ErrorMessage As String
    Private _dr As SqlDataReader

    ''' <summary>
    ''' Key under which AddReturnParameter registers the return value and GetReturnParameter reads
    ''' it back.
    ''' </summary>
    Private Const _cReturnValue As String = "@Returnvalue"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ConnectionString As String)
        _ConnectionString = ConnectionString
    End Sub

    ''' <summary>
    ''' Takes effect only at the next StoredProcedureName assignment, because the connection is
    ''' created there.
    ''' </summary>
    Public WriteOnly Property ConnectionString() As String
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property

    Public Property StoredProcedureName() As String
        Get
            Return _StoredProcedureName
        End Get
        Set(ByVal value As String)
            _StoredProcedureName = value
            ' Every assignment opens a new connection and creates a fresh command, so parameters
            ' added before it are not carried over.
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
        If _cnn IsNot Nothing Then _cnn.Close()
        _cnn = New SqlConnection(_ConnectionString)
        Try
            _cnn.Open()
            _cmd = New SqlCommand(_StoredProcedureName, _cnn)
            _cmd.CommandType = Data.CommandType.StoredProcedure
        Catch sqle As SqlException
            ' Both branches rethrow as a plain Exception carrying only the message.
            Throw New Exception(sqle.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Size is passed only for character and text types; e.g. NVarChar with size 50 becomes a
    ''' 50-character parameter, while for Int the size argument is ignored.
    ''' </summary>
    Public Sub AddInputParameter(ByVal Parametername As String, ByVal FieldType As SqlDbType, ByVal Size As Integer, ByVal Value As Object)
        With _cmd.Parameters
            Select Case FieldType
                Case SqlDbType.Char, SqlDbType.NChar, SqlDbType.NText, SqlDbType.NVarChar, SqlDbType.Text, SqlDbType.VarChar
                    .Add(Parametername, FieldType, Size).Value = Value
                Case Else
                    .Add(Parametername, FieldType).Value = Value
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Precision and Scale set the decimal shape: Digits 10 and NumericScale 2 describe values up
    ''' to 99999999.99.
    ''' </summary>
    Public Sub AddInputParameterNumeric(ByVal Parametername As String, ByVal FieldType As SqlDbType, ByVal Digits As Byte, ByVal NumericScale As Byte, ByVal Value As Decimal)
        Dim sqlprm As SqlParameter

        sqlprm = _cmd.Parameters.Add(Parametername, FieldType)
        sqlprm.Precision = Digits
        sqlprm.Scale = NumericScale
        sqlprm.Value = Value
    End Sub

    Public Sub AddOutputParameter(ByVal Parametername As String, ByVal Fieldtype As SqlDbType, ByVal Size As Integer)
        Dim sqlprm As New SqlParameter
        With _cmd.Parameters
            Select Case Fieldtype
                Case SqlDbType.Char, SqlDbType.NChar, SqlDbType.NText, SqlDbType.NVarChar, SqlDbType.Text, SqlDbType.VarChar
                    sqlprm = .Add(Parametername, Fieldtype, Size)
                Case Else
                    sqlprm = .Add(Parametername, Fieldtype)
            End Select
            sqlprm.Direction = Data.ParameterDirection.Output
        End With
    End Sub

    Public Sub AddReturnParameter()
        Dim sqlprm As New SqlParameter
        sqlprm = _cmd.Parameters.Add(_cReturnValue, SqlDbType.Int)
        sqlprm.Direction = Data.ParameterDirection.ReturnValue
    End Sub

    ''' <summary>
    ''' Returns 0 after a successful ExecuteReader, -2 for a SqlException and -1 for anything else;
    ''' ErrorMessage is only written on failure, so check the return code, not the message.
    ''' </summary>
    Public Function SP_DataReader() As Integer
        Dim RETURN_VALUE As Integer = 0
        _dr = Nothing

        Try
            With _cmd
                _dr = .ExecuteReader()
            End With
            '=======================
            ' *** Fehlerroutine
        Catch sqle As SqlException
            RETURN_VALUE = -2
            _ErrorMessage = "Datenbankfehler: " & sqle.Message
        Catch ex As Exception
            _ErrorMessage = ex.Message
            RETURN_VALUE = -1
            '=== ENDE Fehlerroutine 
        End Try

        Return RETURN_VALUE

    End Function

    ''' <summary>
    ''' SqlClient fills output and return parameters only once the reader is closed, so call
    ''' CloseDatareader before this and the two methods below.
    ''' </summary>
    Public Function GetReturnParameter() As Integer
        Return _cmd.Parameters.Item(_cReturnValue).Value
    End Function
    Public Function GetOutputParameterInteger(ByVal Parametername As String) As Integer
        Return _cmd.Parameters.Item(Parametername).Value
    End Function
    Public Function GetOutputParameterDecimal(ByVal Parametername As String) As Decimal
        Return _cmd.Parameters.Item(Parametername).Value
    End Function

    Public Function GetDataReader() As SqlDataReader
        Return _dr
    End Function

    Public Sub CloseConnection()
        If _cnn.State = ConnectionState.Open Then
            _cnn.Close()
        End If
        _cnn = Nothing
    End Sub
    Public Sub CloseDatareader()

        ' A second call finds _dr already Nothing and does nothing more.
        If _dr IsNot Nothing Then _dr.Close()
        _dr = Nothing

    End Sub
End Class

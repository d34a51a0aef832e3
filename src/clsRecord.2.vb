''' <summary>
''' Holds one column's name, its .NET type and its value kept as a string, so a cell's text can
''' travel with its intended type; nothing here converts or checks the value against that type.
''' </summary>
Public Class clsRecord
    Private _ColumnName As String
    Private _ColumnDatatype As Type
    Private _Value As String

    Public Property ColumnName() As String
        Get
            Return _ColumnName
        End Get
        Set(ByVal value As String)
            _ColumnName = value
        End Set
    End Property
    Public Property ColumnDataType() As Type
        Get
            Return _ColumnDatatype
        End Get
        Set(ByVal value As Type)
            _ColumnDatatype = value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property
    ''' <summary>
    ''' Leaves all three fields Nothing until the properties are set.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal ColumnName As String, ByVal ColumnDatatype As Type, ByVal Value As String)
        _ColumnName = ColumnName
        _ColumnDatatype = ColumnDatatype
        _Value = Value
    End Sub

End Class

''' <summary>
''' A pair of name and value strings, both set by the constructor and changeable later through the
''' properties.
''' </summary>
Public Class clsUserProperty
    Private _PropertyName As String
    Private _Value As String

    Public Property PropertyName() As String
        Get
            Return _PropertyName
        End Get
        Set(value As String)
            _PropertyName = value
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

    Public Sub New(PropertyName As String, Value As String)
        _PropertyName = PropertyName
        _Value = Value
    End Sub
End Class

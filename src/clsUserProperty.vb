''' <summary>
''' A name and value pair kept as strings; the only constructor takes both, so an instance cannot be
''' created without supplying them.
''' </summary>
Public Class clsUserProperty
    Private _PropertyName As String
    Private _Value As String

    Public Property PropertyName() As String
        Get
            Return _PropertyName
        End Get

        Set(ByVal value As String)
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

    ''' <summary>
    ''' Values are stored unchanged, Nothing and empty strings included; the setters can replace
    ''' either one later.
    ''' </summary>
    Public Sub New(ByVal PropertyName As String, ByVal Value As String)
        _PropertyName = PropertyName
        _Value = Value
    End Sub
End Class

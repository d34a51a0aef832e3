''' <summary>
''' Holds one description and value pair of strings for a protocol listing, both readable and
''' writable. The two-argument constructor sets both at once, while the parameterless one leaves
''' them Nothing.
''' </summary>
Public Class clsProtocolInfo
    Private _Description As String
    Private _Value As String

    Public Property Description() As String
        Get
            Description = _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property
    Public Property Value() As String
        Get
            Value = _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property
    Public Sub New()
    End Sub
    Public Sub New(ByVal Description As String, ByVal Value As String)
        _Description = Description
        _Value = Value
    End Sub

End Class

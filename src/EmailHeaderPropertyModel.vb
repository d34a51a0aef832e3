''' <summary>
''' Name/value pair for one mail header property, with the value always held as text whatever type
''' it was given as.
''' </summary>
Public Class EmailHeaderPropertyModel

    '=== public variables ====================================================================================================================

    Private _PropertyName As String
    Public Property PropertyName() As String
        Get
            Return _PropertyName
        End Get
        Set(ByVal Value As String)
            _PropertyName = Value
        End Set
    End Property

    Private _ProperytValue As String
    Public Property PropertyValue() As String
        Get
            Return _ProperytValue
        End Get
        Set(ByVal Value As String)
            _ProperytValue = Value
        End Set
    End Property

    '=== public functions ====================================================================================================================

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Value is converted with ToString, so an Integer 42 is stored as "42"; passing Nothing raises
    ''' NullReferenceException here.
    ''' </summary>
    Public Sub New(Name As String, Value As Object)
        _PropertyName = Name
        _ProperytValue = Value.ToString()
    End Sub
End Class

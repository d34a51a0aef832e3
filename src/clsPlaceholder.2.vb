''' <summary>
''' Holds one placeholder record: its name, whether it exists in the data source, and an annotation.
''' The parameterless constructor leaves the fields at Nothing and False. The three-argument
''' constructor sets all three at once, storing the Existing argument as ExistingInDatasource. The
''' properties read and write the fields without any checks.
''' </summary>
Public Class clsPlaceholder
    Private _PlaceholderName As String
    Private _ExistingInDatasource As Boolean
    Private _Annotation As String

    Public Property PlaceholderName() As String
        Get
            PlaceholderName = _PlaceholderName
        End Get
        Set(ByVal value As String)
            _PlaceholderName = value
        End Set
    End Property
    Public Property ExistingInDatasource() As Boolean
        Get
            ExistingInDatasource = _ExistingInDatasource
        End Get
        Set(ByVal value As Boolean)
            _ExistingInDatasource = value
        End Set
    End Property
    Public Property Annotation() As String
        Get
            Annotation = _Annotation
        End Get
        Set(ByVal value As String)
            _Annotation = value
        End Set
    End Property

    Public Sub New()

    End Sub
    Public Sub New(ByVal PlaceholderName As String, Existing As Boolean, Annotation As String)

        _PlaceholderName = PlaceholderName
        _ExistingInDatasource = Existing
        _Annotation = Annotation

    End Sub
End Class

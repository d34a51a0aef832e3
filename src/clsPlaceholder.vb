''' <summary>
''' Describes one placeholder: its name, whether it is mandatory, whether it was found to be in
''' order, and a note. The three-argument constructor stores the name, the Existing flag as
''' IsPlaceholderOk, and the note; IsMandatory stays False until it is set through its property.
''' </summary>
Public Class clsPlaceholder
  Private _PlaceholderName As String
  Private _IsMandatory As Boolean
  Private _IsPlaceholderOk As Boolean
  Private _Annotation As String

  Public Property PlaceholderName As String
    Get
      PlaceholderName = _PlaceholderName
    End Get
    Set(ByVal value As String)
      _PlaceholderName = value
    End Set
  End Property
  Public Property IsMandatory As Boolean
    Get
      IsMandatory = _IsMandatory
    End Get
    Set(ByVal value As Boolean)
      _IsMandatory = value
    End Set
  End Property
  Public Property IsPlaceholderOk As Boolean
    Get
      IsPlaceholderOk = _IsPlaceholderOk
    End Get
    Set(ByVal value As Boolean)
      _IsPlaceholderOk = value
    End Set
  End Property
  Public Property Annotation As String
    Get
      Annotation = _Annotation
    End Get
    Set(ByVal value As String)
      _Annotation = value
    End Set
  End Property

  ''' <summary>
  ''' Leaves all fields at their defaults: Nothing for the texts and False for both flags.
  ''' </summary>
  Public Sub New()
  End Sub

  Public Sub New(ByVal PlaceholderName As String, ByVal Existing As Boolean, ByVal Annotation As String)
    _PlaceholderName = PlaceholderName
    _IsPlaceholderOk = Existing
    _Annotation = Annotation
  End Sub

End Class

''' <summary>
''' Holds one error entry of a mailing run: the row number it refers to, the e-mail address
''' concerned and a description. The parameterless constructor leaves every field at its default,
''' while the other fills all three from its arguments, and every property can still be read and
''' changed afterwards.
''' </summary>
Public Class clsProtocolError
  Private _RowNumber As Integer
  Private _Email As String
  Private _ErrorDescription As String

  Public Property RowNumber As Integer
    Get
      RowNumber = _RowNumber
    End Get
    Set(ByVal value As Integer)
      _RowNumber = value
    End Set
  End Property
  Public Property Email As String
    Get
      Email = _Email
    End Get
    Set(ByVal value As String)
      _Email = value
    End Set
  End Property
  Public Property ErrorDescription As String
    Get
      ErrorDescription = _ErrorDescription
    End Get
    Set(ByVal value As String)
      _ErrorDescription = value
    End Set
  End Property

  Public Sub New()
  End Sub

  Public Sub New(ByVal RowNumber As Integer, ByVal Email As String, ByVal ErrorDescription As String, ByVal Value As String)
    _RowNumber = RowNumber
    _Email = Email
    _ErrorDescription = ErrorDescription
  End Sub

End Class

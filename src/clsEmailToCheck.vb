''' <summary>
''' Holds one e-mail address as text in its Email property.
''' </summary>
Public Class clsEmailToCheck

#Region "Eigenschaften"
  Private _Email As String
  Public Property Email() As String
    Get
      Return _Email
    End Get
    Set(ByVal value As String)
      _Email = value
    End Set
  End Property
#End Region

End Class

''' <summary>
''' Pairs an attachment number with a column name and holds them as plain data. The parameterless
''' constructor leaves the number at 0 and the name at Nothing, and neither value is validated.
''' </summary>
Public Class clsAttachment
    Public Sub New()
        ' Konstruktor
    End Sub

    Private _AttachmentNumber As Integer
    Public Property AttachmentNumber() As Integer
        Get
            Return _AttachmentNumber
        End Get
        Set(value As Integer)
            _AttachmentNumber = value
        End Set
    End Property

    Private _ColumnNameAttachment As String
    Public Property ColumnNameAttachment() As String
        Get
            Return _ColumnNameAttachment
        End Get
        Set(value As String)
            _ColumnNameAttachment = value
        End Set
    End Property

End Class

''' <summary>
''' Pairs an attachment number with the name of the Excel column that holds that attachment's value.
''' The constructor assigns nothing, so the number stays 0 and the column name stays Nothing until
''' the properties are set.
''' </summary>
Public Class clsAttachment
    Private _AttachmentNumber As Integer
    Private _ColumnNameAttachment As String

    Public Sub New()
        ' Leerer Konstruktor
    End Sub

    ' Nummer des Anhangs
    Public Property AttachmentNumber() As Integer
        Get
            Return _AttachmentNumber
        End Get
        Set(ByVal value As Integer)
            _AttachmentNumber = value
        End Set
    End Property

    ' Spaltenname des Anhangs in der Excel-Tabelle
    Public Property ColumnNameAttachment() As String
        Get
            Return _ColumnNameAttachment
        End Get
        Set(ByVal value As String)
            _ColumnNameAttachment = value
        End Set
    End Property
End Class

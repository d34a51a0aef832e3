Option Explicit On


''' <summary>
''' Eine interne Darstellung einer Mail. Befüllt aus dem PST, dann braucht der Benutzer keine Outlook.
''' </summary>
Public Class clsMail

    ''' <summary>
    ''' No constructor sets these fields, so every string starts as Nothing and Attachments has no
    ''' list until a caller assigns one; check for Nothing before iterating.
    ''' </summary>
    Private _EMLFilePath As String
    Private _Body As String
    Private _Subject As String
    Private _SenderName As String
    Private _SenderSMTPAddress As String
    ''' <summary>
    ''' Attachments are kept in a plain List(Of clsAttachment), not in the clsAttachments
    ''' collection.
    ''' </summary>
    Private _Attachments As List(Of clsAttachment)
    Private _EntryId As String

    '20.07.2021: Wegen de Client "Mailtrack" eingebaut
    Private _MessageClass As String

    ''' <summary>
    ''' Der Pfad zu der EML-Datei, der aus der PST-Datei extrahiert wurde.
    ''' </summary>
    ''' <remarks>
    ''' Die EML-Datei muss angegeben werden, da der Inhalt der PST-Datei vom Aufrufer gelöscht wird.
    ''' </remarks>
    Public Property EMLFilePath() As String
        Get
            Return _EMLFilePath
        End Get

        Set(ByVal value As String)
            _EMLFilePath = value
        End Set
    End Property
    ''' <summary>
    ''' Body and Subject are stored as given; nothing here fills placeholders or checks the text.
    ''' </summary>
    Public Property Body() As String
        Get
            Return _Body
        End Get

        Set(ByVal value As String)
            _Body = value
        End Set
    End Property
    Public Property Subject() As String
        Get
            Return _Subject
        End Get

        Set(ByVal value As String)
            _Subject = value
        End Set
    End Property
    Public Property SenderName() As String
        Get
            Return _SenderName
        End Get

        Set(ByVal value As String)
            _SenderName = value
        End Set
    End Property
    ''' <summary>
    ''' SenderName and SenderSMTPAddress are independent fields; setting one never updates the
    ''' other.
    ''' </summary>
    Public Property SenderSMTPAddress() As String
        Get
            Return _SenderSMTPAddress
        End Get

        Set(ByVal value As String)
            _SenderSMTPAddress = value
        End Set
    End Property
    Public Property Attachments() As List(Of clsAttachment)
        Get
            ' Returns the stored list itself, so items added to or removed from the returned list
            ' change this mail's attachments.
            Return _Attachments
        End Get

        Set(ByVal value As List(Of clsAttachment))
            _Attachments = value
        End Set
    End Property
    Public Property EntryId() As String
        Get
            Return _EntryId
        End Get

        Set(ByVal value As String)
            _EntryId = value
        End Set
    End Property

    '20.07.2021: Wegen de Client Mailtrack eingebaut
    Public Property MessageClass() As String
        Get
            ' The message class is kept as plain text next to EntryId; nothing in this class
            ' compares or interprets it.
            Return _MessageClass
        End Get
        Set(value As String)
            _MessageClass = value
        End Set
    End Property

End Class

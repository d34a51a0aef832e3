''' <summary>
''' Describes one link: its type and the names of the data columns that supply its parts. Values are
''' stored as given, without any checks.
''' </summary>
Public Class clsLink
    Private _LinkNumber As Integer
    ''' <summary>
    ''' Nummer des Link gemäß Link-Definitionsdatei
    ''' </summary>
    Public Property LinkNumber As Integer
        Get
            Return _LinkNumber
        End Get
        Set(value As Integer)
            _LinkNumber = value
        End Set
    End Property

    Private _LinkType As enLinkType
    ''' <summary>
    ''' Art des Link (enLinkType)
    ''' </summary>
    Public Property LinkType As enLinkType
        Get
            Return _LinkType
        End Get
        Set(value As enLinkType)
            _LinkType = value
        End Set
    End Property
    Private _ColumnNameText As String
    ''' <summary>
    ''' Name der Spalte, in der der Anzeigetext steht.
    ''' (Nur bei LinkType = enLinkType.Hyperlink)
    ''' </summary>
    Public Property ColumnNameText As String
        Get
            Return _ColumnNameText
        End Get
        Set(value As String)
            _ColumnNameText = value
        End Set
    End Property
    Private _ColumnNameTo As String
    ''' <summary>
    ''' Name der Spalte, in der das Mailfeld 'An' steht.
    ''' </summary>
    Public Property ColumnNameTo As String
        Get
            Return _ColumnNameTo
        End Get
        Set(value As String)
            _ColumnNameTo = value
        End Set
    End Property
    Private _ColumnNameSubject As String
    ''' <summary>
    ''' Name der Spalte, in der der Betreff steht.
    ''' </summary>
    Public Property ColumnNameSubject As String
        Get
            Return _ColumnNameSubject
        End Get
        Set(value As String)
            _ColumnNameSubject = value
        End Set
    End Property
    Private _ColumnNameCc As String
    ''' <summary>
    ''' Name der Spalte, in der das Maifeld 'Cc' steht
    ''' </summary>
    Public Property ColumnNameCc As String
        Get
            Return _ColumnNameCc
        End Get
        Set(value As String)
            _ColumnNameCc = value
        End Set
    End Property
    Private _ColumnNameAddress As String
    ''' <summary>
    ''' Name der Spalte, in der die Linkadresse steht
    ''' (Nur bei LinkType = enLinktype.MailTo)
    ''' </summary>
    Public Property ColumnNameAddress As String
        Get
            Return _ColumnNameAddress
        End Get
        Set(value As String)
            _ColumnNameAddress = value
        End Set
    End Property

    ''' <summary>
    ''' MailTo is the first member and has the value 0, so a new clsLink is a mail link until
    ''' LinkType is set.
    ''' </summary>
    Public Enum enLinkType
        MailTo
        Hyperlink
    End Enum
End Class

''' <summary>
''' Holds the settings for one link: a number, whether it is a MailTo or a Hyperlink, and five
''' column names. The class only stores these values; nothing here checks them or makes them
''' depend on each other.
''' </summary>
Public Class clsLink
    ''' <summary>
    ''' Chooses between the two link kinds; a new clsLink starts as MailTo, the first member.
    ''' </summary>
    Enum enLinkType
        MailTo
        Hyperlink
    End Enum

    Private _LinkNumber As Integer
    Private _LinkType As enLinkType
    ''' <summary>
    ''' The five column-name fields start as Nothing and stay that way until a caller sets the
    ''' matching property.
    ''' </summary>
    Private _ColumnNameText As String
    Private _ColumnNameTo As String
    Private _ColumnNameSubject As String
    Private _ColumnNameCc As String
    Private _ColumnNameAddress As String

    Property LinkNumber As Integer
        Get
            Return _LinkNumber
        End Get
        Set(value As Integer)
            _LinkNumber = value
        End Set
    End Property

    Property LinkType As enLinkType
        Get
            Return _LinkType
        End Get
        Set(value As enLinkType)
            _LinkType = value
        End Set
    End Property

    Property ColumnNameText As String
        Get
            Return _ColumnNameText
        End Get
        Set(value As String)
            _ColumnNameText = value
        End Set
    End Property

    Property ColumnNameTo As String
        Get
            Return _ColumnNameTo
        End Get
        Set(value As String)
            _ColumnNameTo = value
        End Set
    End Property

    Property ColumnNameSubject As String
        Get
            Return _ColumnNameSubject
        End Get
        Set(value As String)
            _ColumnNameSubject = value
        End Set
    End Property

    Property ColumnNameCc As String
        Get
            Return _ColumnNameCc
        End Get
        Set(value As String)
            _ColumnNameCc = value
        End Set
    End Property

    Property ColumnNameAddress As String
        Get
            Return _ColumnNameAddress
        End Get
        Set(value As String)
            _ColumnNameAddress = value
        End Set
    End Property
End Class

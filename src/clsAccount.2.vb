''' <summary>
''' Holds a snapshot of one mail account: SMTP address, Outlook account type with a text form,
''' display name, current user, Exchange server name and version, and delivery store name. An
''' instance is either filled through the seven-argument constructor or built empty and assigned
''' property by property. No member reads or checks another.
''' </summary>
Public Class clsAccount
    Private _SmtpAddress As String
    Public Property SmtpAddress() As String
        Get
            Return _SmtpAddress
        End Get
        Set(value As String)
            _SmtpAddress = value
        End Set
    End Property
    Private _AccountType As Microsoft.Office.Interop.Outlook.OlAccountType
    Public Property AccountType() As Microsoft.Office.Interop.Outlook.OlAccountType
        Get
            Return _AccountType
        End Get
        Set(value As Microsoft.Office.Interop.Outlook.OlAccountType)
            _AccountType = value
        End Set
    End Property
    ''' <summary>
    ''' Only the seven-argument constructor derives this text from AccountType. The AccountType
    ''' setter leaves it unchanged, so code that sets properties one by one must set both to keep
    ''' them consistent.
    ''' </summary>
    Private _AccountTypeAsString As String
    Public Property AccountTypeAsString() As String
        Get
            Return _AccountTypeAsString
        End Get
        Set(value As String)
            _AccountTypeAsString = value
        End Set
    End Property

    Private _DisplayName As String
    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set(value As String)
            _DisplayName = value
        End Set
    End Property

    Private _CurrentUser As String
    Public Property CurrentUser() As String
        Get
            Return _CurrentUser
        End Get
        Set(value As String)
            _CurrentUser = value
        End Set
    End Property

    Private _ExchangeMailboxServerName As String
    Public Property ExchangeMailboxServerName() As String
        Get
            Return _ExchangeMailboxServerName
        End Get
        Set(value As String)
            _ExchangeMailboxServerName = value
        End Set
    End Property

    Private _ExchangeMailboxServerVersion As String
    Public Property ExchangeMailboxServerVersion() As String
        Get
            Return _ExchangeMailboxServerVersion
        End Get
        Set(value As String)
            _ExchangeMailboxServerVersion = value
        End Set
    End Property

    Private _DeliveryStoreName As String
    Public Property DeliveryStoreName() As String
        Get
            Return _DeliveryStoreName
        End Get
        Set(value As String)
            _DeliveryStoreName = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its default: strings are Nothing and AccountType is the enum's zero
    ''' value.
    ''' </summary>
    Public Sub New()
        ' Konstruktor
    End Sub
    Public Sub New(SmtpAddress As String, AccountType As Microsoft.Office.Interop.Outlook.OlAccountType, DisplayName As String, CurrentUser As String, ExchangeMailboxServerName As String, ExchangeMailboxServerVersion As String, DeliveryStoreName As String)
        ' Konstruktor
        _SmtpAddress = SmtpAddress
        _AccountType = AccountType
        ' The text comes from clsFunctions.AccountTypeToString and is fixed at construction time,
        ' so a later change to AccountType is not reflected in it.
        _AccountTypeAsString = clsFunctions.AccountTypeToString(AccountType)
        _DisplayName = DisplayName
        _CurrentUser = CurrentUser
        _ExchangeMailboxServerName = ExchangeMailboxServerName
        _ExchangeMailboxServerVersion = ExchangeMailboxServerVersion
        _DeliveryStoreName = DeliveryStoreName
    End Sub

End Class

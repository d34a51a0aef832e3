Imports Microsoft.Office.Interop

''' <summary>
''' Holds the details of one Outlook account as plain data: its SMTP address, account type, display
''' name, current user, Exchange server name and version, and delivery store name. The parameterised
''' constructor fills every field in one step. It also derives the readable type text from the enum
''' once, through clsFunctions.AccountTypeToString. The empty constructor leaves every field at its
''' default (Nothing or the enum's zero value), so the caller must fill the properties afterwards.
''' The enum type and its text are stored separately and are kept in step only by that constructor.
''' </summary>
Public Class clsAccount
    ' Diese Klasse fasst die notwendigen Informationen zu einem Outlook-Konto (E-Mail-Account) zusammen.
    Private _SmtpAddress As String ' SMTP-Adresse des Kontos
    Private _AccountType As Outlook.OlAccountType ' Kontotyp (z. B. POP3, Exchange etc.)
    ''' <summary>
    ''' Kept beside _AccountType and derived from it only in the parameterised constructor, so
    ''' readers get the text without converting again.
    ''' </summary>
    Private _AccountTypeAsString As String ' Kontotyp als String
    Private _DisplayName As String ' Anzeigename des Kontos
    Private _CurrentUser As String ' Aktueller Benutzer
    Private _ExchangeMailboxServerName As String ' Exchange-Server-Name
    Private _ExchangeMailboxServerVersion As String ' Exchange-Server-Version

    ''' <summary>
    ''' Name of the account's delivery store as the caller supplies it; it stays Nothing when the
    ''' empty constructor is used and the property is never set.
    ''' </summary>
    Private _DeliveryStoreName As String

    ' Eigenschaften zum Zugriff auf die privaten Variablen
    Public Property SmtpAddress() As String
        Get
            Return _SmtpAddress
        End Get
        Set(ByVal value As String)
            _SmtpAddress = value
        End Set
    End Property

    Public Property AccountType() As Outlook.OlAccountType
        Get
            Return _AccountType
        End Get
        Set(ByVal value As Outlook.OlAccountType)
            ' Setting the type here leaves AccountTypeAsString unchanged, so a caller that changes
            ' the type must also set the matching text.
            _AccountType = value
        End Set
    End Property

    Public Property AccountTypeAsString() As String
        Get
            Return _AccountTypeAsString
        End Get
        Set(ByVal value As String)
            _AccountTypeAsString = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set(ByVal value As String)
            _DisplayName = value
        End Set
    End Property

    Public Property CurrentUser() As String
        Get
            Return _CurrentUser
        End Get
        Set(ByVal value As String)
            _CurrentUser = value
        End Set
    End Property

    Public Property ExchangeMailboxServerName() As String
        Get
            Return _ExchangeMailboxServerName
        End Get
        Set(ByVal value As String)
            _ExchangeMailboxServerName = value
        End Set
    End Property

    Public Property ExchangeMailboxServerVersion() As String
        Get
            Return _ExchangeMailboxServerVersion
        End Get
        Set(ByVal value As String)
            _ExchangeMailboxServerVersion = value
        End Set
    End Property

    Public Property DeliveryStoreName() As String
        Get
            Return _DeliveryStoreName
        End Get
        Set(ByVal value As String)
            _DeliveryStoreName = value
        End Set
    End Property

    ' Standard-Konstruktor
    Public Sub New()
    End Sub

    ' Parametrisierter Konstruktor, der die Eigenschaften direkt beim Erstellen der Instanz setzt
    Public Sub New(ByVal SmtpAddress As String,
                   ByVal AccountType As Outlook.OlAccountType,
                   ByVal DisplayName As String,
                   ByVal CurrentUser As String,
                   ByVal ExchangeMailboxServerName As String,
                   ByVal ExchangeMailboxServerVersion As String,
                   ByVal DeliveryStoreName As String)

        Me._SmtpAddress = SmtpAddress
        Me._AccountType = AccountType
        ' The text is derived from the type given to the constructor and is not recalculated when
        ' either property is set later.
        Me._AccountTypeAsString = clsFunctions.AccountTypeToString(AccountType)
        Me._DisplayName = DisplayName
        Me._CurrentUser = CurrentUser
        Me._ExchangeMailboxServerName = ExchangeMailboxServerName
        Me._ExchangeMailboxServerVersion = ExchangeMailboxServerVersion
        Me._DeliveryStoreName = DeliveryStoreName
    End Sub

End Class

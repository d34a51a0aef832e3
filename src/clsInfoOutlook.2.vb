''' <summary>
''' Reports facts about the running Outlook session: the Exchange connection state, the mailbox
''' server name and version, the Outlook version, the profile, the default store and the mail
''' accounts. The constructor captures the session's NameSpace once, from whichever window is
''' active. Every property except OutlookVersion reads that stored NameSpace on each access, so
''' values reflect the session at read time. A private mapping turns connection modes into localized
''' resource texts, and server details are withheld when no Exchange connection exists.
''' </summary>
Public Class clsInfoOutlook


    ''' <summary>
    ''' Fallback text for connection modes that ConnectionModeToString does not list.
    ''' </summary>
    Const _cUnknown = "<unbekannt>"

    Private _insp As Microsoft.Office.Interop.Outlook.Inspector
    ''' <summary>
    ''' Session namespace shared by every property except OutlookVersion; it is set only in the
    ''' constructor.
    ''' </summary>
    Private _nsp As Microsoft.Office.Interop.Outlook.NameSpace
    Private _expl As Microsoft.Office.Interop.Outlook.Explorer
    Private _ConnectionMode As String

    Public ReadOnly Property ConnectionMode As String
        Get
            ' Reads the mode live and converts it to display text; for example,
            ' olCachedConnectedFull becomes the ExchangeCacheMode resource string.
            Return ConnectionModeToString(_nsp.ExchangeConnectionMode)
        End Get
    End Property
    Public ReadOnly Property ExchangeServerVersion As String
        Get
            ' Without Exchange there is no mailbox server, so Nothing is returned instead of
            ' reading the server version; ExchangeServerName uses the same guard.
            If _nsp.ExchangeConnectionMode = Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olNoExchange Then Return Nothing
            Return _nsp.ExchangeMailboxServerVersion
        End Get
    End Property
    Public ReadOnly Property ExchangeServerName As String
        Get
            If _nsp.ExchangeConnectionMode = Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olNoExchange Then Return Nothing
            Return _nsp.ExchangeMailboxServerName
        End Get
    End Property
    Public ReadOnly Property OutlookVersion As String
        Get
            Return Globals.ThisAddIn.Application.Version
        End Get
    End Property
    Public ReadOnly Property Profile As String
        Get
            Return _nsp.CurrentProfileName
        End Get
    End Property
    Public ReadOnly Property DefaultStore As String
        Get
            Return _nsp.DefaultStore.DisplayName
        End Get
    End Property
    Public ReadOnly Property CountAccounts As Integer
        Get
            Return _nsp.Accounts.Count
        End Get
    End Property
    Public ReadOnly Property Accounts As Microsoft.Office.Interop.Outlook.Accounts
        Get
            Return _nsp.Accounts
        End Get
    End Property
    Public ReadOnly Property SmtpAddressOfFirstAccount As String
        Get
            Dim result As String = Nothing
            ' Outlook collections are 1-based, so Item(1) is the first account; with zero accounts
            ' the Count check leaves the result as Nothing instead of indexing an empty
            ' collection.
            If _nsp.Accounts.Count >= 1 Then result = _nsp.Accounts.Item(1).SmtpAddress
            Return result
        End Get
    End Property
    Public ReadOnly Property AccountTypeOfFirstAccount As String
        Get
            Dim result As String = Nothing

            If _nsp.Accounts.Count >= 1 Then result = clsFunctions.AccountTypeToString(_nsp.Accounts.Item(1).AccountType)
            Return result
        End Get
    End Property

    Public Sub New()
        ' An open item window (Inspector) takes precedence, and otherwise the Explorer supplies
        ' the session, so only one of _insp and _expl is set.
        If TypeOf Globals.ThisAddIn.Application.ActiveWindow Is Microsoft.Office.Interop.Outlook.Inspector Then
            _insp = Globals.ThisAddIn.Application.ActiveInspector
            _nsp = _insp.Session

        Else
            _expl = Globals.ThisAddIn.Application.ActiveExplorer
            _nsp = _expl.Session
        End If

    End Sub

    Private Function ConnectionModeToString(ConnectionMode As Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode) As String
        Dim result As String = Nothing

        Select Case ConnectionMode
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedConnectedDrizzle
                result = My.Resources.clsInfoOutlookStrings.ExchangeCacheHeadersHeadersText
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedConnectedFull
                result = My.Resources.clsInfoOutlookStrings.ExchangeCacheMode
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedConnectedHeaders
                result = My.Resources.clsInfoOutlookStrings.ExchangeCacheHeaders
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedDisconnected
                result = My.Resources.clsInfoOutlookStrings.ExchangeCacheDisconnected
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedOffline
                result = My.Resources.clsInfoOutlookStrings.ExchangeCacheOffline
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olDisconnected
                result = My.Resources.clsInfoOutlookStrings.ExchangeDisconnected
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olNoExchange
                result = My.Resources.clsInfoOutlookStrings.NoExchange
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olOffline
                result = My.Resources.clsInfoOutlookStrings.NoExchangeOffline
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olOnline
                result = My.Resources.clsInfoOutlookStrings.ExchangeOnline
            ' Any mode value outside the listed members yields the _cUnknown text rather than
            ' Nothing.
            Case Else : result = _cUnknown
        End Select

        Return result
    End Function

End Class

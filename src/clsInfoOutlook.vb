Public Class clsInfoOutlook
    ''' <summary>
    ''' Fallback text that ConnectionModeToString returns for any connection mode it has no
    ''' resource string for.
    ''' </summary>
    Private Const _cUnknown As String = "<unbekannt>"

    ''' <summary>
    ''' Only one of _insp and _expl is set by the constructor, depending on the active window
    ''' type; either way _nsp ends up as that window's session, and every property below reads
    ''' from it live on each call.
    ''' </summary>
    Private _insp As Microsoft.Office.Interop.Outlook.Inspector
    Private _nsp As Microsoft.Office.Interop.Outlook.NameSpace
    Private _expl As Microsoft.Office.Interop.Outlook.Explorer

    Private _ConnectionMode As String

    ''' <summary>
    ''' Each read asks the session for its current mode, so the text follows the live connection
    ''' state rather than a value captured at construction.
    ''' </summary>
    ReadOnly Property ConnectionMode As String
        Get

            Return ConnectionModeToString(_nsp.ExchangeConnectionMode)
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when there is no Exchange connection or Exchange is in cached offline
    ''' mode; every other mode, including the disconnected ones, asks the session for the
    ''' mailbox server version.
    ''' </summary>
    ReadOnly Property ExchangeServerVersion As String
        Get
            If _nsp.ExchangeConnectionMode <> Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olNoExchange AndAlso Not _nsp.ExchangeConnectionMode = Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedOffline Then
                Return _nsp.ExchangeMailboxServerVersion
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same mode test as ExchangeServerVersion, so the name and the version are either
    ''' both looked up or both Nothing.
    ''' </summary>
    ReadOnly Property ExchangeServerName As String
        Get
            If _nsp.ExchangeConnectionMode <> Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olNoExchange AndAlso Not _nsp.ExchangeConnectionMode = Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedOffline Then
                Return _nsp.ExchangeMailboxServerName
            Else
                Return Nothing
            End If
        End Get
    End Property

    ReadOnly Property OutlookVersion As String
        Get
            Return Globals.ThisAddIn.Application.Version
        End Get
    End Property

    ReadOnly Property Profile As String
        Get
            Return _nsp.CurrentProfileName
        End Get
    End Property

    ReadOnly Property DefaultStore As String
        Get
            Return _nsp.DefaultStore.DisplayName
        End Get
    End Property

    ReadOnly Property CountAccounts As Integer
        Get
            Return _nsp.Accounts.Count
        End Get
    End Property

    ReadOnly Property Accounts As Microsoft.Office.Interop.Outlook.Accounts
        Get
            Return _nsp.Accounts
        End Get
    End Property

    ''' <summary>
    ''' Outlook collections are 1-based, so Item(1) is the first account; with no accounts the
    ''' property returns Nothing.
    ''' </summary>
    ReadOnly Property SmtpAddressOfFirstAccount As String
        Get
            Dim _result As String = Nothing
            If _nsp.Accounts.Count >= 1 Then
                Return _nsp.Accounts.Item(1).SmtpAddress
            Else
                Return _result
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives Nothing when there are no accounts; otherwise the first account's type goes
    ''' through clsFunctions.AccountTypeToString.
    ''' </summary>
    ReadOnly Property AccountTypeOfFirstAccount As String
        Get
            Dim _result As String = Nothing
            If _nsp.Accounts.Count >= 1 Then
                Return clsFunctions.AccountTypeToString(_nsp.Accounts.Item(1).AccountType)
            Else
                Return _result
            End If
        End Get
    End Property


    ''' <summary>
    ''' The session is taken from whichever window is active. An inspector (an open item) uses
    ''' ActiveInspector, and anything else, including no active window, uses ActiveExplorer.
    ''' </summary>
    Sub New()
        If TypeOf Globals.ThisAddIn.Application.ActiveWindow Is Microsoft.Office.Interop.Outlook.Inspector Then
            _insp = Globals.ThisAddIn.Application.ActiveInspector
            _nsp = _insp.Session
        Else
            _expl = Globals.ThisAddIn.Application.ActiveExplorer
            _nsp = _expl.Session
        End If
    End Sub

    ''' <summary>
    ''' A missing session counts as offline, so callers get True instead of a null reference.
    ''' </summary>
    Function IsOutlookOffline() As Boolean
        If _nsp IsNot Nothing Then
            Return _nsp.Offline
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Maps each Exchange connection mode to a localized text from the clsInfoOutlookStrings
    ''' resources.
    ''' </summary>
    Private Function ConnectionModeToString(ConnectionMode As Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode) As String
        Dim _result As String = Nothing

        Select Case ConnectionMode
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedConnectedDrizzle
                _result = My.Resources.clsInfoOutlookStrings.ExchangeCacheHeadersHeadersText
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedConnectedFull
                _result = My.Resources.clsInfoOutlookStrings.ExchangeCacheMode
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedConnectedHeaders
                _result = My.Resources.clsInfoOutlookStrings.ExchangeCacheHeaders
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedDisconnected
                _result = My.Resources.clsInfoOutlookStrings.ExchangeCacheDisconnected
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olCachedOffline
                _result = My.Resources.clsInfoOutlookStrings.ExchangeCacheOffline
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olDisconnected
                _result = My.Resources.clsInfoOutlookStrings.ExchangeDisconnected
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olNoExchange
                _result = My.Resources.clsInfoOutlookStrings.NoExchange
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olOffline
                _result = My.Resources.clsInfoOutlookStrings.NoExchangeOffline
            Case Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode.olOnline
                _result = My.Resources.clsInfoOutlookStrings.ExchangeOnline
            Case Else
                _result = _cUnknown
        End Select

        Return _result
    End Function

End Class

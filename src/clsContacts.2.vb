' Reads Outlook contacts into a two-dimensional Values array for export, with one row per contact
' and one column per caption. GetContacts walks every item of the folder given by FolderEntryID,
' while GetSelectedContacts walks the active explorer's selection. Both reset _Counter, use it as
' the next free row, and call FillArrayWithValues for each contact that has an SMTP address; that
' call builds the gender text and the greeting through GetGender and GetGreeting. Callers must set
' Captions (at least eight entries) and Greetings (indices 0 to 2) first, then read the count
' properties and ErrorMessage afterwards. Non-contact items found by GetContacts are collected by
' name in DistributionLists, and GetDistributionListMembers can resolve them.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Outlook

Public Class clsContacts
    ''' <summary>
    ''' Set in New from the add-in host. If that fails it stays Nothing, and the reading methods
    ''' then fail inside their Try blocks and report through ErrorMessage.
    ''' </summary>
    Private _olApp As Outlook.Application = Nothing
    Private _ContactsCount As Integer               'Anzahl Kontakte im Postfach
    ''' <summary>
    ''' Serves both as the number of stored contacts and as the row FillArrayWithValues writes next,
    ''' so it must be incremented only after each fill.
    ''' </summary>
    Private _Counter As Integer                     'Anzahl gelesener Kontakte
    ''' <summary>
    ''' These title markers are used to detect gender and to strip the salutation from the title
    ''' column. IndexOf and Replace match them case-sensitively, so "herr" is neither detected nor
    ''' removed.
    ''' </summary>
    Private Const _cMaennlich As String = "Herr"
    Private Const _cWeiblich as String = "Frau"
    Private Const _cMrs As String = "Mrs."
    Private Const _cMr As String = "Mr."
    Private Const _cMiss As String = "Miss"
    ''' <summary>
    ''' Outlook gender values as strings, compared case-insensitively against the item's Gender.
    ''' They line up with enGender: 2 male, 1 female, 0 unknown.
    ''' </summary>
    Private Const _cMaennlichOutlook As String = "2"
    Private Const _cWeiblichOutlook As String = "1"
    Private Const _cUnbekanntOutlook As String = "0"
    ''' <summary>
    ''' Applies only when IsDemoVersion is True. Because the check is &gt;=, the loop ends right
    ''' after the tenth stored contact.
    ''' </summary>
    Private Const _cMaxContacts As Integer = 10
    Private Const _cMapi As String = "MAPI"
    Private Const _cSmtp As String = "SMTP"
    Private _cMessageNoFolderEntryID As String = My.Resources.clsContactsStrings.MessageNoFolderEntryID 'Resources

    Private _FoundContactsCount As Integer          'Anzahl gefundener Kontakte
    Private _ExportedContactsCount As Integer       'Anzahl exportierter Kontakte
    Private _NotExportedContactsCount As Integer    'Anzahl nicht exportierter Kontakte
    Private _DistributionListsCount As Integer      'Anzahl exportierter Verteilerlisten
    Private _Captions As String()
    Private _IsGermanLanguage As Boolean
    Private _FolderEntryID As String 'Store ID des Folders
    Private _ErrorMessage As String 'Meldung bei unvollständgien Daten
    ''' <summary>
    ''' Rows 0 to FoundContactsCount-1, columns 0 to the Captions upper bound. Skipped items take no
    ''' row, so only rows below ExportedContactsCount are filled and the rest stay Nothing.
    ''' </summary>
    Private _Values As Object 'Enthält die Werte als 2-dim Array
    ''' <summary>
    ''' Stays Nothing when GetContacts meets no non-contact item; it is created on the first such
    ''' item.
    ''' </summary>
    Private _DistributionLists As Generic.List(Of String) 'Liste der gefundenen Verteilerlisten
    ''' <summary>
    ''' Held as the enum but exposed as Integer, so any value can be assigned. A value outside the
    ''' three handled cases gives an empty greeting for known genders.
    ''' </summary>
    Private _GreetingCompletion As modDefinitions.enGreetingCompletion
    ''' <summary>
    ''' Index 0 is the female template and 1 the male one, where % is replaced by a name. Index 2 is
    ''' used when the greeting cannot be tied to a last name.
    ''' </summary>
    Private _Greetings As Generic.List(Of String)
    Private _IsDemoversion As Boolean

    Private Enum enGender
        Unknown = 0
        Female = 1
        Male = 2 
    End Enum

    Public ReadOnly Property ContactsCount() As Integer
        Get
            ContactsCount = _ContactsCount
        End Get
    End Property
    Public ReadOnly Property FoundContactsCount() As Integer
        Get
            FoundContactsCount = _FoundContactsCount
        End Get
    End Property
    Public ReadOnly Property ExportedContactsCount() As Integer
        Get
            ExportedContactsCount = _ExportedContactsCount
        End Get
    End Property
    Public ReadOnly Property NotExportedContactsCount() As Integer
        Get
            NotExportedContactsCount = _NotExportedContactsCount
        End Get
    End Property
    Public ReadOnly Property DistributionListsCount() As Integer
        Get
            DistributionListsCount = _DistributionListsCount
        End Get
    End Property
    Public Property Captions() As String()
        Get
            Captions = _Captions
        End Get
        Set(ByVal value As String())
            _Captions = value
        End Set
    End Property
    Public Property IsGermanLanguage() As Boolean
        Get
            IsGermanLanguage = _IsGermanLanguage
        End Get
        Set(ByVal value As Boolean)
            _IsGermanLanguage = value
        End Set
    End Property
    Public Property FolderEntryID() As String
        Get
            FolderEntryID = _FolderEntryID
        End Get
        Set(ByVal value As String)
            _FolderEntryID = value
        End Set
    End Property
    Public ReadOnly Property ErrorMessage() As String
        Get
            ErrorMessage = _ErrorMessage
        End Get
    End Property
    Public ReadOnly Property Values() As Object
        Get
            Values = _Values
        End Get
    End Property
    Public ReadOnly Property DistributionLists() As Generic.List(Of String)
        Get
            DistributionLists = _DistributionLists
        End Get
    End Property
    Public Property GreetingCompletion() As Integer
        Get
            GreetingCompletion = _GreetingCompletion
        End Get
        Set(ByVal value As Integer)
            _GreetingCompletion = value
        End Set
    End Property
    Public Property Greetings() As Generic.List(Of String)
        Get
            Greetings = _Greetings
        End Get
        Set(ByVal value As Generic.List(Of String))
            _Greetings = value
        End Set
    End Property
    Public Property IsDemoVersion() As Boolean
        Get
            IsDemoVersion = _IsDemoversion
        End Get
        Set(ByVal value As Boolean)
            _IsDemoversion = value
        End Set

    End Property
    Public Sub New()

        Try
            _olApp = Globals.ThisAddIn.Application
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns False and sets ErrorMessage when FolderEntryID is empty or any step throws.
    ''' Otherwise it returns True, even when the folder holds no items.
    ''' </summary>
    Public Function GetContacts() As Boolean

        Dim ReturnValue As Boolean = True
        Dim _OlItems As Outlook.Items
        Dim _OlItemsFiltered As Outlook.Items
        Dim Filter As String = Nothing

        ' Per-call counters are reset here. _FoundContactsCount is assigned only further down,
        ' when the folder has items.
        _Counter = 0
        _NotExportedContactsCount = 0
        _DistributionListsCount = 0
        _DistributionLists = Nothing

        'Account festlegen
        If Not String.IsNullOrEmpty(_FolderEntryID) Then

            Try
                ' Resolves the folder by entry ID in the MAPI namespace. An invalid ID throws into
                ' the Catch below.
                _OlItems = CType(CType(_olApp.GetNamespace(_cMapi), Outlook.NameSpace).GetFolderFromID(_FolderEntryID), Outlook.Folder).Items
                _ContactsCount = _OlItems.Count

                If String.IsNullOrEmpty(Filter) Then
                    _OlItemsFiltered = _OlItems
                Else
                    _OlItemsFiltered = _OlItems.Restrict(Filter)
                End If

                If _OlItemsFiltered.Count > 0 Then

                    _FoundContactsCount = _OlItemsFiltered.Count

                    'Platz schaffen
                    _Values = (New Object(0 To _FoundContactsCount - 1, 0 To _Captions.GetUpperBound(0)) {})

                    For Each itm As Object In _OlItemsFiltered

                        'Processing bis zum 10. SMTP-Record, dann Abbruch (Demoversion)
                        If itm.Class = 40 Then

                            ' An item of Class 40 is cast to ContactItem and kept only if any of
                            ' its three e-mail slots has type SMTP, ignoring case. A contact
                            ' without one is only counted as not exported.
                            If String.Compare(itm.Email1AddressType, _cSmtp, True) = 0 OrElse
                                String.Compare(itm.Email2AddressType, _cSmtp, True) = 0 OrElse
                                String.Compare(itm.Email3AddressType, _cSmtp, True) = 0 Then

                                Dim ItmContact As Outlook.ContactItem = CType(itm, Outlook.ContactItem)

                                'Daten als Array legen
                                FillArrayWithValues(ItmContact)

                                _Counter += 1

                                ' With IsDemoVersion, for example, 25 found items give
                                ' ExportedContactsCount 10, and rows 10 to 24 stay Nothing.
                                If _IsDemoversion AndAlso _Counter >= _cMaxContacts Then
                                    Exit For
                                End If

                            Else
                                _NotExportedContactsCount += 1
                            End If

                        Else

                            ' Every item whose Class is not 40 lands here and is recorded by its
                            ' DlName.
                            If _DistributionLists Is Nothing Then
                                _DistributionLists = New Generic.List(Of String)
                            End If

                            _DistributionLists.Add(itm.DlName)
                            _DistributionListsCount += 1

                        End If

                    Next

                End If

            Catch ex As Exception

                ' Rows filled before the exception are kept, and ExportedContactsCount below still
                ' counts them.
                ReturnValue = False
                _ErrorMessage = ex.Message

            End Try

        Else
            ReturnValue = False
            _ErrorMessage = _cMessageNoFolderEntryID
        End If

        ' Runs on both the success and the error path.
        _ExportedContactsCount = _Counter

        Return ReturnValue

    End Function
    ''' <summary>
    ''' Like GetContacts, but over the active explorer's selection, and non-contact items are
    ''' skipped without being counted. ReturnValue becomes False only when _ErrorMessage was set, so
    ''' a selection with no SMTP contacts still returns True.
    ''' </summary>
    Public Function GetSelectedContacts() As Boolean

        '*** Vorteile: Es werden nur die Kontakte aufgenommen, die ausgewählt sind (selektierte Kontakte)
        '**            Verteilerlisten werden als selektierte Range vom Application-Object selbst aufgelöst
        '**            und brauchen als Exceptions nicht identifiziert zu werden

        Dim ReturnValue As Boolean = True
        Dim _Explorer As Outlook.Explorer
        Dim MessageNoContactExplorer As String = My.Resources.clsContactsStrings.MessageNoContactExplorer
        Dim MessageNoSelection As String = My.Resources.clsContactsStrings.MessageNoSelection
        _Counter = 0
        _ErrorMessage = Nothing
        Try

            _Explorer = _olApp.ActiveExplorer

            ' Only a folder whose default item type is contact is accepted; otherwise
            ' MessageNoContactExplorer becomes the error.
            If _Explorer.CurrentFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then

                If _Explorer.Selection.Count > 0 Then

                    _FoundContactsCount = _Explorer.Selection.Count
                    ' Uses the Captions property; as in GetContacts, it needs at least eight
                    ' columns.
                    _Values = (New Object(0 To _Explorer.Selection.Count - 1, 0 To Captions.GetUpperBound(0)) {})

                    'Kontakte
                    For Each itm As Object In _Explorer.Selection

                        If itm.Class = 40 Then

                            If String.Compare(itm.Email1AddressType, _cSmtp, True) = 0 OrElse
                                String.Compare(itm.Email2AddressType, _cSmtp, True) = 0 OrElse
                                String.Compare(itm.Email3AddressType, _cSmtp, True) = 0 Then

                                Dim ItmContact As Outlook.ContactItem = CType(itm, Outlook.ContactItem)

                                'Daten als Array legen
                                FillArrayWithValues(ItmContact)

                                _Counter += 1

                                If _IsDemoversion AndAlso _Counter >= _cMaxContacts Then
                                    Exit For
                                End If

                            Else
                                _NotExportedContactsCount += 1
                            End If

                        End If

                    Next

                Else
                    _ErrorMessage = MessageNoSelection
                End If

            Else
                _ErrorMessage = MessageNoContactExplorer
            End If

            If Not String.IsNullOrEmpty(_ErrorMessage) Then
                ReturnValue = False
            End If

        Catch ex As Exception
            ReturnValue = False
            _ErrorMessage = ex.Message
        End Try

        _ExportedContactsCount = _Counter

        Return ReturnValue

    End Function
    ''' <summary>
    ''' Fills row _Counter of Values, and the caller increments _Counter afterwards. Columns are: 0
    ''' gender text, 1 stripped title, 2 first name, 3 last name, 4 company, 5 city, 6 e-mail, 7
    ''' greeting. Column 1 is left unset when Title is empty.
    ''' </summary>
    Private Sub FillArrayWithValues(ByRef itm As Outlook.ContactItem)

        Values(_Counter, 0) = GetGender(itm.Gender, itm.Title)

        If Not String.IsNullOrEmpty(itm.Title) Then
            ' German markers go first, then English ones. For example, "Herr Dr." becomes "Dr."
            ' and "Frau Prof. Dr." becomes "Prof. Dr.".
            Dim TitleLong As String = itm.Title.Replace(_cMaennlich, String.Empty).Replace(_cWeiblich, String.Empty).Trim

            Values(_Counter, 1) = TitleLong.Replace(_cMr, String.Empty).Replace(_cMrs, String.Empty).Replace(_cMiss, String.Empty).Trim

        End If
        Values(_Counter, 2) = itm.FirstName
        Values(_Counter, 3) = itm.LastName
        Values(_Counter, 4) = itm.CompanyName

        ' The business city wins, and the home city is used only when the business city is empty.
        If Not String.IsNullOrEmpty(itm.BusinessAddressCity) Then
            Values(_Counter, 5) = itm.BusinessAddressCity
        Else
            Values(_Counter, 5) = itm.HomeAddressCity
        End If

        'Mail-Adresse bestimmen, es wird nur der erste SMTP-Eintrag herangezogen
        If String.Compare(itm.Email1AddressType, _cSmtp, True) = 0 Then
            Values(_Counter, 6) = itm.Email1Address
        ElseIf String.Compare(itm.Email2AddressType, _cSmtp, True) = 0 Then
            Values(_Counter, 6) = itm.Email2Address
        ElseIf String.Compare(itm.Email3AddressType, _cSmtp, True) = 0 Then
            Values(_Counter, 6) = itm.Email3Address
        End If

        'Anrede
        Values(_Counter, 7) = GetGreeting(itm.Gender, itm.Title, itm.FirstName, itm.LastName)

    End Sub
    ''' <summary>
    ''' Outlook's gender value decides first. Only when it is neither code is the title searched:
    ''' "Herr" or "Mr." before "Frau", "Mrs." or "Miss". Returns the localized Male or Female
    ''' resource text, or Nothing when neither source decides, for example gender "0" with title
    ''' "Dr.".
    ''' </summary>
    Private Function GetGender(ByVal GenderOutlook As String, ByVal Title As String) As String

        Dim Gender As String = Nothing
        Dim ResourceMaennlich As String = My.Resources.clsContactsStrings.Male
        Dim ResourceWeiblich As String = My.Resources.clsContactsStrings.Female

        If String.Compare(GenderOutlook, _cMaennlichOutlook, True) = 0 Then
            Gender = ResourceMaennlich
        ElseIf String.Compare(GenderOutlook, _cWeiblichOutlook, True) = 0 Then
            Gender = ResourceWeiblich
        Else
            If Not String.IsNullOrEmpty(Title) Then

                If Title.IndexOf(_cMaennlich) >= 0 OrElse
                    Title.IndexOf(_cMr) >= 0 Then
                    Gender = ResourceMaennlich
                ElseIf Title.IndexOf(_cWeiblich) >= 0 OrElse
                        Title.IndexOf(_cMrs) >= 0 OrElse
                        Title.IndexOf(_cMiss) >= 0 Then
                    Gender = ResourceWeiblich
                End If

            End If
        End If

        GetGender = Gender

    End Function
    ''' <summary>
    ''' Chooses template 0 or 1 by gender (found as in GetGender, but as enGender) and fills %
    ''' according to GreetingCompletion. For example, gender "0", title "Herr Prof. Dr.", LastName
    ''' "Doe", mode WithLastName and Greetings(1) "Dear Mr %" give "Dear Mr Professor Doe".
    ''' </summary>
    Private Function GetGreeting(ByVal Gender As String, ByVal Title As String, FirstName As String, ByVal LastName As String) As String

        Dim _Greeting As New System.Text.StringBuilder
        Dim _Professor As String = Nothing
        Dim _Gender As enGender

        'Default-Anrede
        If String.Compare(Gender, _cMaennlichOutlook, True) = 0 Then
            _Gender = enGender.Male
        ElseIf String.Compare(Gender, _cWeiblichOutlook, True) = 0 Then
            _Gender = enGender.Female
        Else
            If Not String.IsNullOrEmpty(Title) Then

                If Title.IndexOf(_cMaennlich) >= 0 OrElse
                    Title.IndexOf(_cMr) >= 0 Then
                    _Gender = enGender.Male
                ElseIf Title.IndexOf(_cWeiblich) >= 0 OrElse
                        Title.IndexOf(_cMrs) >= 0 OrElse
                        Title.IndexOf(_cMiss) >= 0 Then
                    _Gender = enGender.Female
                Else
                    _Gender = enGender.Unknown
                End If

            Else
                _Gender = enGender.Unknown 'Gender-Unbekannt, Anrede "Guten Tag" soll hier in jedem Fall beim Anlegen des Textbausteins angegeben worden sein
                'weil sonst das Zeichen "%" nach dem Ersetzen von FirstName stehen bleibt
            End If
        End If


        If _Gender <> enGender.Unknown Then

            'Professor etc.
            If _GreetingCompletion = enGreetingCompletion.WithLastName AndAlso Not String.IsNullOrEmpty(Title) Then
                If Title.IndexOf("Prof") >= 0 Then
                    _Professor = "Professor" & Space(1)
                ElseIf Title.IndexOf("Dr.") >= 0 Then
                    _Professor = "Dr." & Space(1)
                End If
            End If

            'Anrede selbst
            Select Case _GreetingCompletion
                Case enGreetingCompletion.WithoutCompletion
                    If _Gender = enGender.Female Then
                        _Greeting.Append(_Greetings.Item(0))
                    ElseIf _Gender = enGender.Male Then
                        _Greeting.Append(_Greetings.Item(1))
                    ElseIf _Gender = enGender.Unknown AndAlso String.IsNullOrEmpty(LastName) Then
                        _Greeting.Append(_Greetings.Item(2)) 'Guten Tag
                    End If
                Case enGreetingCompletion.WithFirstName
                    ' In first-name mode, an empty FirstName yields an empty greeting.
                    If Not String.IsNullOrEmpty(FirstName) Then
                        If _Gender = enGender.Female Then
                            _Greeting.Append(_Greetings.Item(0).Replace("%", FirstName.Trim))
                        ElseIf _Gender = enGender.Male Then
                            _Greeting.Append(_Greetings.Item(1).Replace("%", FirstName.Trim))
                        ElseIf _Gender = enGender.Unknown AndAlso String.IsNullOrEmpty(LastName) Then
                            _Greeting.Append(_Greetings.Item(2)) 'Guten Tag
                        End If
                    End If
                Case enGreetingCompletion.WithLastName
                    If _Gender = enGender.Female Then
                        ' The prefix and last name are inserted even when LastName is empty.
                        _Greeting.Append(_Greetings.Item(0).Replace("%", _Professor & LastName))
                    ElseIf _Gender = enGender.Male Then
                        _Greeting.Append(_Greetings.Item(1).Replace("%", _Professor & LastName))
                    ElseIf _Gender = enGender.Unknown AndAlso String.IsNullOrEmpty(LastName) Then
                        _Greeting.Append(_Greetings.Item(2)) 'Guten Tag
                    End If
            End Select

        Else

            ' When gender is unknown but a last name exists, the result is an empty string.
            If String.IsNullOrEmpty(LastName) Then
                _Greeting.Append(_Greetings.Item(2)) 'Guten Tag
            End If

        End If

        Return _Greeting.ToString

    End Function
    ''' <summary>
    ''' Builds the greeting from the DearMr and DearMrs resources instead of the Greetings
    ''' templates. Gender comes from Outlook, otherwise from "Herr" or "Frau" in the title; then "
    ''' Professor " or "Dr. " and the last name with a trailing comma are appended. For example,
    ''' gender "1", title "Dr." and LastName "Doe" give DearMrs followed by "Dr. Doe,". An
    ''' undetermined gender returns an empty string.
    ''' </summary>
    Private Function GetGreetingOld(ByVal Gender As String, ByVal Title As String, ByVal LastName As String) As String

        Dim _Greeting As New System.Text.StringBuilder
        Dim Unbekannt As Boolean

        Dim _ResourceDearMr As String = My.Resources.clsContactsStrings.DearMr
        Dim _ResourceDearMrs As String = My.Resources.clsContactsStrings.DearMrs

        'Default-Anrede
        If String.Compare(Gender, _cMaennlichOutlook, True) = 0 Then
            _Greeting.Append(_ResourceDearMr)
        ElseIf String.Compare(Gender, _cWeiblichOutlook, True) = 0 Then
            _Greeting.Append(_ResourceDearMrs)
        Else

            'oder Ermittlung Geschlecht aus "Anrede"
            If Not String.IsNullOrEmpty(Title) Then
                If Title.IndexOf(_cMaennlich) >= 0 Then
                    _Greeting.Append(_ResourceDearMr)
                Else
                    If Title.IndexOf(_cWeiblich) >= 0 Then
                        _Greeting.Append(_ResourceDearMrs)
                    Else
                        Unbekannt = True
                    End If
                End If
            Else
                Unbekannt = True
            End If

        End If

        If Unbekannt = False Then

            If Not String.IsNullOrEmpty(Title) Then
                If Title.IndexOf("Prof") >= 0 Then
                    _Greeting.Append(" Professor ")
                Else
                    If Title.IndexOf("Dr.") >= 0 Then
                        _Greeting.Append("Dr." + Space(1))
                    End If
                End If
            End If

            _Greeting.Append(LastName + ",")

        End If

        Return _Greeting.ToString

    End Function
    ''' <summary>
    ''' Looks the list up by name in the default Contacts folder, not in the FolderEntryID folder,
    ''' and casts it to DistListItem. There is no Try here, so lookup or cast failures reach the
    ''' caller. Returns Nothing for a list with no members.
    ''' </summary>
    Public Function GetDistributionListMembers(ByVal DistributionListName As String) As Generic.List(Of String)

        Dim ReturnValue As Generic.List(Of String) = Nothing
        Dim _OlDistributionList As Outlook.DistListItem

        _OlDistributionList = CType(CType(_olApp.GetNamespace(_cMapi).GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts), Outlook.Folder).Items(DistributionListName), Outlook.DistListItem)

        If _OlDistributionList.MemberCount > 0 Then
            ReturnValue = New Generic.List(Of String)
            Dim _Member As Object
            ' GetMember is 1-based, so the loop runs from 1 to MemberCount inclusive. Only members
            ' whose Class is 4 are added, by name.
            For i As Integer = 1 To _OlDistributionList.MemberCount
                _Member = _OlDistributionList.GetMember(i)
                If _Member.Class = 4 Then
                    ReturnValue.Add(_Member.name)
                    Dim _AddressEntry As Outlook.AddressEntry = CType(_Member, Outlook.Recipient).AddressEntry
                End If
            Next
        End If

        Return ReturnValue

    End Function

End Class

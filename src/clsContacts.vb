Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Reads Outlook contacts, either from a folder found by its entry ID or from the active
''' explorer's selection, into a two-dimensional object table whose width comes from Captions.
''' GetContacts and GetSelectedContacts walk the items and skip contacts without any e-mail
''' address. Each remaining contact goes to FillArrayWithValues, which writes one row at the index
''' held in _Counter: gender, cleaned title, address parts, an SMTP address, a greeting and a
''' phone number. Callers set Captions, Greetings, GreetingCompletion and IsDemoVersion first,
''' call one reader, then read Values, the counters and ErrorMessage. Distribution list names met
''' in a folder are collected separately, and their members can be listed by name.
''' </summary>
Public Class clsContacts
  Private _olApp As Application = Nothing
  ''' <summary>
  ''' _Counter is the next free row in _Values and, after a read, the number of rows filled;
  ''' FillArrayWithValues relies on it being current.
  ''' </summary>
  Private _ContactsCount, _Counter As Integer
  ''' <summary>
  ''' Raised by GetSelectedContacts after each written row with the running row count, so a caller
  ''' can show progress.
  ''' </summary>
  Public Event ContactsExported(ByVal Counter As Integer)
  Const _cMaennlich As String = "Herr"
  Const _cWeiblich As String = "Frau"
  Const _cMrs As String = "Mrs."
  Const _cMr As String = "Mr."
  Const _cMiss As String = "Miss"
  ''' <summary>
  ''' Outlook gender codes compared as text, because the ContactItem.Gender enum is converted to
  ''' its numeric string before comparison.
  ''' </summary>
  Const _cMaennlichOutlook As String = "2"
  Const _cWeiblichOutlook As String = "1"
  Const _cUnbekanntOutlook As String = "0"
  ''' <summary>
  ''' Row limit applied only when IsDemoVersion is set; both readers stop once this many rows are
  ''' written.
  ''' </summary>
  Const _cMaxContacts As Integer = 10
  Const _cMapi As String = "MAPI"
  Const _cSmtp As String = "SMTP"
  Const _cEx As String = "EX"
  Private _cMessageNoFolderEntryID As String = My.Resources.clsContactsStrings.MessageNoFolderEntryID
  Private _FoundContactsCount As Integer
  Private _ExportedContactsCount As Integer
  Private _NotExportedContactsCount As Integer
  Private _DistributionListsCount As Integer
  ''' <summary>
  ''' Column headings; their upper bound fixes the width of _Values, so they must be set, with at
  ''' least 14 entries, before either reader runs.
  ''' </summary>
  Private _Captions() As String
  Private _IsGermanLanguage As Boolean
  Private _FolderEntryID As String
  Private _ErrorMessage As String
  ''' <summary>
  ''' Table indexed by row and column: columns 0 to 13 hold gender, title, first name, last name,
  ''' suffix, company, street, postal code, city, country, e-mail, greeting, phone and categories.
  ''' </summary>
  Private _Values As Object
  ''' <summary>
  ''' Created lazily by GetContacts on the first non-contact item, so it stays Nothing when a
  ''' folder holds only contacts.
  ''' </summary>
  Private _DistributionLists As List(Of String)
  Private _GreetingCompletion As enGreetingCompletion
  ''' <summary>
  ''' Index 0 is used for female, 1 for male and 2 as the fallback when gender is unknown and the
  ''' last name is empty; a % in the first two is replaced with a name.
  ''' </summary>
  Private _Greetings As List(Of String)
  Private _IsDemoversion As Boolean

  Public ReadOnly Property ContactsCount As Integer
    Get
      ContactsCount = _ContactsCount
    End Get
  End Property
  Public ReadOnly Property FoundContactsCount As Integer
    Get
      FoundContactsCount = _FoundContactsCount
    End Get
  End Property
  Public ReadOnly Property ExportedContactsCount As Integer
    Get
      ExportedContactsCount = _ExportedContactsCount
    End Get
  End Property
  Public ReadOnly Property NotExportedContactsCount As Integer
    Get
      NotExportedContactsCount = _NotExportedContactsCount
    End Get
  End Property
  Public ReadOnly Property DistributionListsCount As Integer
    Get
      DistributionListsCount = _DistributionListsCount
    End Get
  End Property
  Public Property Captions As String()
    Get
      Captions = _Captions
    End Get
    Set(ByVal value As String())
      _Captions = value
    End Set
  End Property
  Public Property IsGermanLanguage As Boolean
    Get
      IsGermanLanguage = _IsGermanLanguage
    End Get
    Set(ByVal value As Boolean)
      _IsGermanLanguage = value
    End Set
  End Property
  Public Property FolderEntryID As String
    Get
      FolderEntryID = _FolderEntryID
    End Get
    Set(ByVal value As String)
      _FolderEntryID = value
    End Set
  End Property
  Public ReadOnly Property ErrorMessage As String
    Get
      ErrorMessage = _ErrorMessage
    End Get
  End Property
  Public ReadOnly Property Values As Object
    Get
      Values = _Values
    End Get
  End Property
  Public ReadOnly Property DistributionLists As List(Of String)
    Get
      DistributionLists = _DistributionLists
    End Get
  End Property
  ''' <summary>
  ''' Holds an enGreetingCompletion value passed as Integer; GetGreeting uses it to decide which
  ''' name goes into the greeting.
  ''' </summary>
  Public Property GreetingCompletion As Integer
    Get
      GreetingCompletion = _GreetingCompletion
    End Get
    Set(ByVal value As Integer)
      _GreetingCompletion = value
    End Set
  End Property
  Public Property Greetings As List(Of String)
    Get
      Greetings = _Greetings
    End Get
    Set(ByVal value As List(Of String))
      _Greetings = value
    End Set
  End Property
  Public Property IsDemoVersion As Boolean
    Get
      IsDemoVersion = _IsDemoversion
    End Get
    Set(ByVal value As Boolean)
      _IsDemoVersion = value
    End Set
  End Property

  ''' <summary>
  ''' If the add-in application is not available, the failure is swallowed and _olApp stays
  ''' Nothing; the readers then fail inside their own Try blocks and report it through
  ''' ErrorMessage.
  ''' </summary>
  Public Sub New()
    Try
      _olApp = Globals.ThisAddIn.Application
    Catch ex As System.Exception
    End Try
  End Sub

  ''' <summary>
  ''' Reads the Outlook contacts of the folder with the given entry ID into the values array.
  ''' </summary>
  ''' <returns>Boolean</returns>
  Public Function GetContacts() As Boolean
    GetContacts = True
    Dim olContacts, olFilteredContacts As Items
    Dim strFilter As String = Nothing
    ' Rows are written from index 0 on every folder read.
    _Counter = 0
    _NotExportedContactsCount = 0
    _DistributionListsCount = 0
    _DistributionLists = Nothing
    If Not String.IsNullOrEmpty(_FolderEntryID) Then
      Try
        ' Any Outlook error here, such as an unknown entry ID or an item that is not a Folder,
        ' lands in the Catch and becomes ErrorMessage.
        olContacts = CType(_olApp.GetNamespace(_cMapi).
                GetFolderFromID(_FolderEntryID), Folder).Items
        ' ContactsCount counts every item in the folder, including distribution lists and
        ' contacts that are skipped later.
        _ContactsCount = olContacts.Count
        If String.IsNullOrEmpty(strFilter) Then
          olFilteredContacts = olContacts
        Else
          olFilteredContacts = olContacts.Restrict(strFilter)
        End If
        ' An empty folder leaves _Values as it was and still returns True.
        If olFilteredContacts.Count > 0 Then
          _FoundContactsCount = olFilteredContacts.Count
          ' The table gets one row per item. Rows for skipped items, distribution lists and
          ' items past the demo limit stay empty, so only the first ExportedContactsCount rows
          ' are filled.
          ReDim _Values(_FoundContactsCount - 1, _Captions.GetUpperBound(0))
          ' olObject is late bound, so Class and the e-mail properties are resolved at run time
          ' for whatever item type is met.
          For Each olObject In olFilteredContacts
            If olObject.Class = OlObjectClass.olContact Then
              'Check if e-mail address is filled out.
              If Not String.IsNullOrEmpty(olObject.Email1Address) OrElse
                  Not String.IsNullOrEmpty(olObject.Email2Address) OrElse
                  Not String.IsNullOrEmpty(olObject.Email3Address) Then
                FillArrayWithValues(CType(olObject, ContactItem))
                _Counter += 1
                ' Example: with the demo flag set, the tenth written row makes _Counter 10 and
                ' ends the loop, leaving later items unread.
                If _IsDemoVersion AndAlso _Counter >= _cMaxContacts Then Exit For
              Else
                _NotExportedContactsCount += 1
              End If
            Else
              ' Every item that is not a contact is treated as a distribution list here, and its
              ' DLName is recorded.
              If _DistributionLists Is Nothing Then _DistributionLists = New List(Of String)
              _DistributionLists.Add(olObject.DLName)
              _DistributionListsCount += 1
            End If
          Next
        End If
      Catch exOutlook As System.Exception
        ' Rows written before the failing call remain in _Values.
        GetContacts = False
        _ErrorMessage = exOutlook.Message
      End Try
    Else
      GetContacts = False
      _ErrorMessage = _cMessageNoFolderEntryID
    End If
    ' Set on every path, including failures, to the number of rows actually written.
    _ExportedContactsCount = _Counter
  End Function

  ''' <summary>
  ''' Reads the Outlook contacts currently selected in the active explorer into the values array.
  ''' </summary>
  ''' <returns>Boolean</returns>
  Public Function GetSelectedContacts() As Boolean
    GetSelectedContacts = True
    Dim olExplorer As Explorer = Nothing
    Dim strMessageNoContactExplorer As String = My.Resources.clsContactsStrings.MessageNoContactExplorer
    Dim strMessageNoSelection As String = My.Resources.clsContactsStrings.MessageNoSelection
    _Counter = 0
    _ErrorMessage = Nothing

    Try
      ' With no active explorer, the next line throws and the Catch reports the exception
      ' message.
      olExplorer = _olApp.ActiveExplorer
      ' The test uses the folder's default item type, so a contacts folder passes even when the
      ' selection holds other items; those are skipped below without being counted.
      If olExplorer.CurrentFolder.DefaultItemType = OlItemType.olContactItem Then
        If olExplorer.Selection.Count > 0 Then
          _FoundContactsCount = olExplorer.Selection.Count
          ' Sized by the whole selection; only the first _Counter rows are filled.
          ReDim _Values(olExplorer.Selection.Count - 1, _Captions.GetUpperBound(0))
          For Each olObject In olExplorer.Selection
            If olObject.Class = OlObjectClass.olContact Then
              'Check if e-mail address is filled out.
              If Not String.IsNullOrEmpty(olObject.Email1Address) OrElse
                    Not String.IsNullOrEmpty(olObject.Email2Address) OrElse
                    Not String.IsNullOrEmpty(olObject.Email3Address) Then
                FillArrayWithValues(CType(olObject, ContactItem))
                _Counter += 1
                ' Raised only after a row is written, never for skipped items.
                RaiseEvent ContactsExported(_Counter)
                If _IsDemoVersion AndAlso _Counter >= _cMaxContacts Then Exit For
              Else
                _NotExportedContactsCount += 1
              End If
            End If
          Next
        Else
          _ErrorMessage = strMessageNoSelection
        End If
      Else
        _ErrorMessage = strMessageNoContactExplorer
      End If
      ' Both expected failures set ErrorMessage without throwing, so the result is derived from
      ' it here.
      If Not String.IsNullOrEmpty(_ErrorMessage) Then GetSelectedContacts = False
    Catch exOutlook As System.Exception
      GetSelectedContacts = False
      _ErrorMessage = exOutlook.Message
    End Try
    _ExportedContactsCount = _Counter
  End Function

  ''' <summary>
  ''' Writes one row at index _Counter; the caller increments _Counter afterwards. Address parts
  ''' fall back from the business to the home field one by one, so street and city may come from
  ''' different addresses.
  ''' </summary>
  Private Sub FillArrayWithValues(ByRef itm As ContactItem)
    ' The gender text comes from the Outlook code or, failing that, from salutation words in the
    ' title.
    _Values(_Counter, 0) = GetGender(CType(itm.Gender, String), itm.Title)
    ' An empty title leaves column 1 as Nothing.
    If Not String.IsNullOrEmpty(itm.Title) Then
      ' Example: a title of "Herr Dr." loses Herr, is trimmed to "Dr." and passes the English
      ' salutations unchanged, so the column reads Dr.
      Dim strTitle As String = itm.Title.Replace(_cMaennlich, String.Empty).Replace(_cWeiblich, String.Empty).Trim
      _Values(_Counter, 1) = strTitle.Replace(_cMr, String.Empty).Replace(_cMrs, String.Empty).Replace(_cMiss, String.Empty).Trim
    End If
    _Values(_Counter, 2) = itm.FirstName
    _Values(_Counter, 3) = itm.LastName
    _Values(_Counter, 4) = itm.Suffix
    _Values(_Counter, 5) = itm.CompanyName
    If Not String.IsNullOrEmpty(itm.BusinessAddressStreet) Then
      _Values(_Counter, 6) = itm.BusinessAddressStreet
    Else
      _Values(_Counter, 6) = itm.HomeAddressStreet
    End If
    If Not String.IsNullOrEmpty(itm.BusinessAddressPostalCode) Then
      ' The apostrophe is part of the stored value, so a postal code of 01234 becomes '01234,
      ' and an empty code still yields a lone apostrophe.
      _Values(_Counter, 7) = "'" & itm.BusinessAddressPostalCode
    Else
      _Values(_Counter, 7) = "'" & itm.HomeAddressPostalCode
    End If
    If Not String.IsNullOrEmpty(itm.BusinessAddressCity) Then
      _Values(_Counter, 8) = itm.BusinessAddressCity
    Else
      _Values(_Counter, 8) = itm.HomeAddressCity
    End If
    If Not String.IsNullOrEmpty(itm.BusinessAddressCountry) Then
      _Values(_Counter, 9) = itm.BusinessAddressCountry
    Else
      _Values(_Counter, 9) = itm.HomeAddressCountry
    End If

    'E-Mail
    If Not String.IsNullOrEmpty(itm.Email1Address) Then
        ' Only the first non-empty slot, checked in the order 1, 2, 3, is used; each helper
        ' turns an Exchange address into its SMTP form where it can.
        _Values(_Counter, 10) = GetContactEmailAddress1(itm)
    ElseIf Not String.IsNullOrEmpty(itm.Email2Address) Then
        _Values(_Counter, 10) = GetContactEmailAddress2(itm)
    ElseIf Not String.IsNullOrEmpty(itm.Email3Address) Then
        _Values(_Counter, 10) = GetContactEmailAddress3(itm)
    End If

    ' The greeting works from the raw title, before the salutation words are stripped.
    _Values(_Counter, 11) = GetGreeting(CType(itm.Gender, String), itm.Title, itm.FirstName, itm.LastName)

    'Phone numbers
    If Not String.IsNullOrEmpty(itm.BusinessTelephoneNumber) Then
      ' The first non-empty number wins, in the order business, primary, mobile, other. It is
      ' stored with a leading apostrophe, and with no number the column stays Nothing.
      _Values(_Counter, 12) = "'" & itm.BusinessTelephoneNumber
    ElseIf Not String.IsNullOrEmpty(itm.PrimaryTelephoneNumber) Then
      _Values(_Counter, 12) = "'" & itm.PrimaryTelephoneNumber
    ElseIf Not String.IsNullOrEmpty(itm.MobileTelephoneNumber) Then
      _Values(_Counter, 12) = "'" & itm.MobileTelephoneNumber
    ElseIf Not String.IsNullOrEmpty(itm.OtherTelephoneNumber) Then
      _Values(_Counter, 12) = "'" & itm.OtherTelephoneNumber
    End If

    _Values(_Counter, 13) = itm.Categories

  End Sub

  ''' <summary>
  ''' Returns the stored first address unless its type is EX, compared case-insensitively. In that
  ''' case the slot's named property is read as binary, turned into a string by BinaryToString and
  ''' used as an entry ID. If that entry is an Exchange user, its primary SMTP address replaces
  ''' the stored one. Errors here are not caught and reach the reader's Catch.
  ''' </summary>
  Private Function GetContactEmailAddress1(ByRef Contact As ContactItem) As String
    Dim exUser As AddressEntry
    GetContactEmailAddress1 = Contact.Email1Address

    If String.Compare(Contact.Email1AddressType, _cEx, True) = 0 Then
      Dim conPropertyAccessor As PropertyAccessor = Contact.PropertyAccessor
      Dim strExchangeUserX500 As String = conPropertyAccessor.BinaryToString(conPropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/80850102"))
      exUser = _olApp.Session.GetAddressEntryFromID(strExchangeUserX500)
      If exUser IsNot Nothing AndAlso exUser.AddressEntryUserType = OlAddressEntryUserType.olExchangeUserAddressEntry Then
        GetContactEmailAddress1 = exUser.GetExchangeUser.PrimarySmtpAddress
      End If
    End If
  End Function

  ''' <summary>
  ''' Same lookup as GetContactEmailAddress1, but with the second slot's address type, address and
  ''' named property.
  ''' </summary>
  Private Function GetContactEmailAddress2(ByRef Contact As ContactItem) As String
    Dim exUser As AddressEntry
    GetContactEmailAddress2 = Contact.Email2Address

    If String.Compare(Contact.Email2AddressType, _cEx, True) = 0 Then
      Dim conPropertyAccessor As PropertyAccessor = Contact.PropertyAccessor
      Dim strExchangeUserX500 As String = conPropertyAccessor.BinaryToString(conPropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/80950102"))
      exUser = _olApp.Session.GetAddressEntryFromID(strExchangeUserX500)
      If exUser IsNot Nothing AndAlso exUser.AddressEntryUserType = OlAddressEntryUserType.olExchangeUserAddressEntry Then
        GetContactEmailAddress2 = exUser.GetExchangeUser.PrimarySmtpAddress
      End If
    End If
  End Function

  ''' <summary>
  ''' Same lookup as GetContactEmailAddress1, but with the third slot's address type, address and
  ''' named property.
  ''' </summary>
  Private Function GetContactEmailAddress3(ByRef Contact As ContactItem) As String
    Dim exUser As AddressEntry
    GetContactEmailAddress3 = Contact.Email3Address

    If String.Compare(Contact.Email3AddressType, _cEx, True) = 0 Then
      Dim conPropertyAccessor As PropertyAccessor = Contact.PropertyAccessor
      Dim strExchangeUserX500 As String = conPropertyAccessor.BinaryToString(conPropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/80A50102"))
      exUser = _olApp.Session.GetAddressEntryFromID(strExchangeUserX500)
      If exUser IsNot Nothing AndAlso exUser.AddressEntryUserType = OlAddressEntryUserType.olExchangeUserAddressEntry Then
        GetContactEmailAddress3 = exUser.GetExchangeUser.PrimarySmtpAddress
      End If
    End If
  End Function

  ''' <summary>
  ''' Returns the localized string for the gender of the contact.
  ''' </summary>
  ''' <param name="GenderOutlook">Gender, as coded in Outlook.</param>
  ''' <param name="Title">Title of the contact.</param>
  ''' <returns>String</returns>
  Private Function GetGender(ByVal GenderOutlook As String, ByVal Title As String) As String
    ' Stays Nothing when neither the Outlook code nor the title settles the gender.
    GetGender = Nothing
    Dim strMale As String = My.Resources.clsContactsStrings.Male
    Dim strFemale As String = My.Resources.clsContactsStrings.Female
    ' The Outlook code wins over the title: code 2 gives male even if the title says Frau.
    If String.Compare(GenderOutlook, _cMaennlichOutlook, True) = 0 Then
      GetGender = strMale
    ElseIf String.Compare(GenderOutlook, _cWeiblichOutlook, True) = 0 Then
      GetGender = strFemale
    ElseIf Not String.IsNullOrEmpty(Title) Then
      ' Male words are tested first, so a title holding both Herr and Frau counts as male; "Mrs.
      ' Jones" does not contain "Mr.", so it reaches the female test.
      If Title.IndexOf(_cMaennlich) >= 0 OrElse
            Title.IndexOf(_cMr) >= 0 Then
        GetGender = strMale
      ElseIf Title.IndexOf(_cWeiblich) >= 0 OrElse
          Title.IndexOf(_cMrs) >= 0 OrElse
          Title.IndexOf(_cMiss) >= 0 Then
        GetGender = strFemale
      End If
    End If
  End Function

  ''' <summary>
  ''' Returns a string for the greeting of the e-mail based on gender, title an last name and the choosen greeting variant by the user.
  ''' </summary>
  ''' <param name="Gender">Gender, as coded in Outlook.</param>
  ''' <param name="Title">Title of the contact.</param>
  ''' <param name="FirstName">First name of the contact.</param>
  ''' <param name="LastName">Last name of the contact.</param>
  ''' <returns>String</returns>
  Private Function GetGreeting(ByVal Gender As String, ByVal Title As String, ByVal FirstName As String, ByVal LastName As String) As String
    Dim stbGreeting As New System.Text.StringBuilder
    Dim strTitle As String = Nothing
    Dim enContactGender As enGender

    ' Gender is decided by the same rules as in GetGender, but as an enum value.
    If String.Compare(Gender, _cMaennlichOutlook, True) = 0 Then
      enContactGender = enGender.Male
    ElseIf String.Compare(Gender, _cWeiblichOutlook, True) = 0 Then
      enContactGender = enGender.Female
    ElseIf Not String.IsNullOrEmpty(Title) Then
      If Title.IndexOf(_cMaennlich) >= 0 OrElse
            Title.IndexOf(_cMr) >= 0 Then
        enContactGender = enGender.Male
      ElseIf Title.IndexOf(_cWeiblich) >= 0 OrElse
          Title.IndexOf(_cMrs) >= 0 OrElse
          Title.IndexOf(_cMiss) >= 0 Then
        enContactGender = enGender.Female
      Else
        enContactGender = enGender.Unknown
      End If
    Else
      enContactGender = enGender.Unknown
    End If

    ' For unknown gender, only the fallback greeting can result, and only when the last name is
    ' empty; otherwise the greeting is an empty string.
    If enContactGender <> enGender.Unknown Then
      If _GreetingCompletion = enGreetingCompletion.WithLastName AndAlso
          Not String.IsNullOrEmpty(Title) Then
        If Title.IndexOf("Prof") >= 0 Then
          strTitle = "Professor" & Space(1)
        ElseIf Title.IndexOf("Dr.") >= 0 Then
          strTitle = "Dr." & Space(1)
        End If
      End If
      Select Case _GreetingCompletion
        Case enGreetingCompletion.WithoutCompletion
          Select Case enContactGender
            Case enGender.Female
              ' Without completion, the stored greeting is used as is, with no % replacement.
              stbGreeting.Append(_Greetings(0))
            Case enGender.Male
              stbGreeting.Append(_Greetings(1))
            Case enGender.Unknown
              If String.IsNullOrEmpty(LastName) Then stbGreeting.Append(_Greetings(2))
          End Select
        Case enGreetingCompletion.WithFirstName
          ' With first-name completion, a missing first name yields an empty greeting even when
          ' the gender is known.
          If Not String.IsNullOrEmpty(FirstName) Then
            Select Case enContactGender
              Case enGender.Female
                stbGreeting.Append(_Greetings(0).Replace("%", FirstName.Trim))
              Case enGender.Male
                stbGreeting.Append(_Greetings(1).Replace("%", FirstName.Trim))
              Case enGender.Unknown
                If String.IsNullOrEmpty(LastName) Then stbGreeting.Append(_Greetings(2))
            End Select
          End If
        Case enGreetingCompletion.WithLastName
          Select Case enContactGender
            Case enGender.Female
              ' Example: a male greeting of "Dear Mr. %," and last name Smith give "Dear Mr.
              ' Smith,".
              stbGreeting.Append(_Greetings(0).Replace("%", strTitle & LastName))
            Case enGender.Male
              stbGreeting.Append(_Greetings(1).Replace("%", strTitle & LastName))
            Case enGender.Unknown
              If String.IsNullOrEmpty(LastName) Then stbGreeting.Append(_Greetings(2))
          End Select
      End Select
    Else
      If String.IsNullOrEmpty(LastName) Then stbGreeting.Append(_Greetings(2))
    End If
    GetGreeting = stbGreeting.ToString
  End Function

  ''' <summary>
  ''' Returns a string for the greeting of the e-mail based on gender, title an last name in the old version.
  ''' </summary>
  ''' <param name="Gender">Gender, as coded in Outlook.</param>
  ''' <param name="Title">Title of the contact.</param>
  ''' <param name="LastName">Last name of the contact.</param>
  ''' <returns>String</returns>
  Private Function GetGreetingOld(ByVal Gender As String, ByVal Title As String, ByVal LastName As String) As String
    Dim stbGreeting As New System.Text.StringBuilder
    Dim blnDefault As Boolean
    Dim strDearMr As String = My.Resources.clsContactsStrings.DearMr
    Dim strDearMrs As String = My.Resources.clsContactsStrings.DearMrs
    ' Only the Outlook code and the German salutation words are checked here, not the English
    ' ones.
    If String.Compare(Gender, _cMaennlichOutlook, True) = 0 Then
      stbGreeting.Append(strDearMr)
    ElseIf String.Compare(Gender, _cWeiblichOutlook, True) = 0 Then
      stbGreeting.Append(strDearMrs)
    ElseIf Not String.IsNullOrEmpty(Title) Then
      If Title.IndexOf(_cMaennlich) >= 0 Then
        stbGreeting.Append(strDearMr)
      ElseIf Title.IndexOf(_cWeiblich) >= 0 Then
        stbGreeting.Append(strDearMrs)
      Else
        blnDefault = True
      End If
    Else
      blnDefault = True
    End If
    ' Example: code 2, title "Prof. Dr." and last name Smith give the DearMr text, then "
    ' Professor ", then "Smith,"; a contact with no recognised gender gets an empty string.
    If Not blnDefault Then
      If Not String.IsNullOrEmpty(Title) Then
        If Title.IndexOf("Prof") >= 0 Then
          stbGreeting.Append(" Professor ")
        ElseIf Title.IndexOf("Dr.") >= 0 Then
          stbGreeting.Append("Dr." & Space(1))
        End If
      End If
      stbGreeting.Append(LastName & ",")
    End If
    GetGreetingOld = stbGreeting.ToString
  End Function

  ''' <summary>
  ''' Gets the members of a given distribution list.
  ''' </summary>
  ''' <param name="DistributionListName">Name of the distribution list.</param>
  ''' <returns>List(Of) String</returns>
  Public Function GetDistributionListMembers(ByVal DistributionListName As String) As List(Of String)
    ' Returns Nothing, not an empty list, when the list has no members, so callers must check
    ' for it.
    GetDistributionListMembers = Nothing
    ' The list is looked up by name in the default Contacts folder, not in the folder set by
    ' FolderEntryID. An unknown name or an item that is not a list makes the lookup or cast
    ' throw, and nothing here catches it.
    Dim dlDistributionList As DistListItem = CType(CType(_olApp.GetNamespace(_cMapi).
                                                    GetDefaultFolder(OlDefaultFolders.olFolderContacts), Folder).
                                                    Items.Item(DistributionListName), DistListItem)
    If dlDistributionList.MemberCount > 0 Then
      GetDistributionListMembers = New List(Of String)
      Dim Member As Object
      ' GetMember is 1-based, so the loop runs from 1 to MemberCount inclusive.
      For i As Integer = 1 To dlDistributionList.MemberCount
        Member = dlDistributionList.GetMember(i)
        ' Only members of class Recipient are added, by their display name.
        If Member.Class = OlObjectClass.olRecipient Then
          GetDistributionListMembers.Add(Member.name)
          Dim olAddressEntry As AddressEntry = CType(Member, Recipient).AddressEntry
        End If
      Next
    End If
  End Function

  ''' <summary>
  ''' Unknown is the first member and so the default value of an unset enGender.
  ''' </summary>
  Private Enum enGender
    Unknown
    Female
    Male
  End Enum

End Class

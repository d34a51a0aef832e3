' Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook), part 2: the items
' (mail, task, contact, distribution list), recipients, user properties, property accessor,
' attachments and the enums with Outlook's numeric values. Called members only.
' MailItem.Send writes the mail as a text file into Application.OutboxFolder (format at Send).
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Outlook

    Public Class MailItem
        Private ReadOnly _app As Application
        Private _body As String = ""
        Private _html As String = ""
        Private _insp As Inspector
        Private _folder As MAPIFolder
        Private _sent As Boolean
        Private Shared _sentCount As Integer

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property [Class] As OlObjectClass = OlObjectClass.olMail
        Public ReadOnly Property EntryID As String = ""
        Public Property Subject As String = ""
        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatHTML
        Public Property SentOnBehalfOfName As String = ""
        Public Property DeferredDeliveryTime As Date = #1/1/4501#   ' Outlook's "none"
        Public Property DeleteAfterSubmit As Boolean
        Public Property Saved As Boolean
        Public ReadOnly Property UserProperties As New UserProperties
        Public ReadOnly Property PropertyAccessor As New PropertyAccessor
        Public ReadOnly Property Attachments As New Attachments

        ' Body and HTMLBody are kept in step: the text is the HTML without tags; the HTML is the
        ' encoded text with line breaks as <br>.
        Public Property Body As String
            Get
                Return _body
            End Get
            Set(value As String)
                _body = If(value, "")
                _html = "<html><body>" & _body.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbCrLf, "<br>").Replace(vbLf, "<br>") & "</body></html>"
            End Set
        End Property

        Public Property HTMLBody As String
            Get
                Return _html
            End Get
            Set(value As String)
                _html = If(value, "")
                Dim t = Regex.Replace(_html, "(?is)<(head|style|script)\b.*?</\1\s*>", "")
                t = Regex.Replace(t, "\s*\r?\n\s*", " ")
                t = Regex.Replace(t, "(?i)<br\s*/?>|</p\s*>", vbCrLf)
                t = System.Net.WebUtility.HtmlDecode(Regex.Replace(t, "<[^>]*>", ""))
                _body = Regex.Replace(t, "[ \t]*\r\n[ \t]*", vbCrLf).Trim()
                BodyFormat = OlBodyFormat.olFormatHTML
            End Set
        End Property

        ' The own account's address entry; Nothing when no account is set.
        Public ReadOnly Property Sender As AddressEntry
            Get
                If _app.AccountAddress = "" Then Return Nothing
                Return New AddressEntry(If(_app.AccountName = "", _app.AccountAddress, _app.AccountName), _app.AccountAddress)
            End Get
        End Property

        Public ReadOnly Property GetInspector As Inspector
            Get
                If _insp Is Nothing OrElse _insp.IsClosed Then _insp = New Inspector(_app, Me)
                Return _insp
            End Get
        End Property

        Public Sub Display(Optional Modal As Object = Nothing)
            ' The Modal argument is ignored in this stub, so Display always returns at once; in
            ' Outlook, passing True makes the call wait until the inspector window is closed.
            GetInspector.ShowWindow()
        End Sub

        Public Sub Close(SaveMode As OlInspectorClose)
            If _insp IsNot Nothing AndAlso Not _insp.IsClosed Then
                CType(_insp, _Inspector).Close(SaveMode)
            ElseIf SaveMode = OlInspectorClose.olSave Then
                Save()
            End If
        End Sub

        Public Sub Save()
            If _folder Is Nothing Then MoveTo(_app.Session.GetDefaultFolder(OlDefaultFolders.olFolderDrafts))
            Saved = True
        End Sub

        Private Sub MoveTo(folder As MAPIFolder)
            If _folder IsNot Nothing Then _folder.Items.List.Remove(Me)
            _folder = folder
            If folder IsNot Nothing Then folder.Items.List.Add(Me)
            If _EntryID = "" Then _EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant()
        End Sub

        Public Sub SaveAs(Path As String, Optional Type As Object = Nothing)
            ' Only olHTML is told apart here: an omitted Type or olMSG writes the plain Body as a
            ' text file, while Outlook takes an omitted Type as olMSG and writes a .msg file.
            Dim html = Type IsNot Nothing AndAlso CInt(Type) = OlSaveAsType.olHTML
            File.WriteAllText(Path, If(html, HTMLBody, Body), Encoding.UTF8)
        End Sub

        Public Function Copy() As Object
            Dim c As New MailItem(_app) With {.Subject = Subject, .To = [To], .CC = CC, .BCC = BCC, .SentOnBehalfOfName = SentOnBehalfOfName,
                .DeferredDeliveryTime = DeferredDeliveryTime, .DeleteAfterSubmit = DeleteAfterSubmit}
            c._body = _body
            c._html = _html
            c.BodyFormat = BodyFormat
            For Each p As UserProperty In UserProperties
                c.UserProperties.Add(p.Name, p.Type).Value = p.Value
            Next
            c.Attachments.List.AddRange(Attachments.List)
            For Each kv In PropertyAccessor.Values
                c.PropertyAccessor.Values(kv.Key) = kv.Value
            Next
            Return c
        End Function

        ' Writes the mail into Application.OutboxFolder as yyyyMMdd-HHmmss-fff-<n>.txt (UTF-8):
        ' To:/Cc:/Bcc:/Subject: lines, DeferredDelivery: (when set), one Attachment:, Header:
        ' (PropertyAccessor.SetProperty, name after the last '/') and UserProperty: line each,
        ' a blank line, then the HTMLBody.
        Public Sub Send()
            ' Send never reaches a mail server in this stub; Outlook hands the item to the
            ' account's transport through the Outbox. Here the text file written below is the only
            ' trace, and the item moves straight to Sent Items, or out of every folder with
            ' DeleteAfterSubmit.
            If _sent Then Throw New COMException("The item has been moved or deleted.")
            If String.IsNullOrEmpty(_app.OutboxFolder) Then Throw New COMException("The Outlook stand-in has no outbox folder (Application.OutboxFolder is empty), so the mail cannot be sent.")
            If String.IsNullOrWhiteSpace([To] & CC & BCC) Then Throw New COMException("There must be at least one name or contact group in the To, Cc, or Bcc box.")
            Dim sb As New StringBuilder
            sb.AppendLine("To: " & [To]).AppendLine("Cc: " & CC).AppendLine("Bcc: " & BCC).AppendLine("Subject: " & Subject)
            If DeferredDeliveryTime <> #1/1/4501# Then sb.AppendLine("DeferredDelivery: " & DeferredDeliveryTime.ToString("yyyy-MM-dd HH:mm"))
            For Each a As String In Attachments
                sb.AppendLine("Attachment: " & a)
            Next
            For Each kv In PropertyAccessor.Values
                sb.AppendLine("Header: " & kv.Key.Substring(kv.Key.LastIndexOf("/"c) + 1) & "=" & CStr(kv.Value))
            Next
            For Each p As UserProperty In UserProperties
                sb.AppendLine("UserProperty: " & p.Name & "=" & CStr(p.Value))
            Next
            sb.AppendLine().Append(HTMLBody)
            Directory.CreateDirectory(_app.OutboxFolder)
            Dim path As String
            Do
                path = System.IO.Path.Combine(_app.OutboxFolder, Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & Threading.Interlocked.Increment(_sentCount).ToString("0000") & ".txt")
            Loop While File.Exists(path)
            File.WriteAllText(path, sb.ToString(), New UTF8Encoding(False))
            _sent = True
            Saved = True
            MoveTo(If(DeleteAfterSubmit, Nothing, _app.Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail)))
            If _insp IsNot Nothing Then CType(_insp, _Inspector).Close(OlInspectorClose.olDiscard)
        End Sub
    End Class

    Public Class TaskItem
        Private ReadOnly _app As Application
        Private _insp As Inspector

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property [Class] As OlObjectClass = OlObjectClass.olTask
        Public Property Subject As String = ""
        Public Property Body As String = ""

        Public Sub Display(Optional Modal As Object = Nothing)
            If _insp Is Nothing OrElse _insp.IsClosed Then _insp = New Inspector(_app, Me)
            _insp.ShowWindow()
        End Sub
    End Class

    Public Class ContactItem
        Private _fullName As String = ""

        Public ReadOnly Property [Class] As OlObjectClass = OlObjectClass.olContact
        Public Property Gender As OlGender
        Public Property Title As String = ""
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property Suffix As String = ""
        Public Property CompanyName As String = ""
        Public Property BusinessAddressStreet As String = ""
        Public Property BusinessAddressPostalCode As String = ""
        Public Property BusinessAddressCity As String = ""
        Public Property BusinessAddressCountry As String = ""
        Public Property HomeAddressStreet As String = ""
        Public Property HomeAddressPostalCode As String = ""
        Public Property HomeAddressCity As String = ""
        Public Property HomeAddressCountry As String = ""
        Public Property Email1Address As String = ""
        Public Property Email1AddressType As String = ""
        Public Property Email2Address As String = ""
        Public Property Email2AddressType As String = ""
        Public Property Email3Address As String = ""
        Public Property Email3AddressType As String = ""
        Public Property BusinessTelephoneNumber As String = ""
        Public Property PrimaryTelephoneNumber As String = ""
        Public Property MobileTelephoneNumber As String = ""
        Public Property OtherTelephoneNumber As String = ""
        Public Property Categories As String = ""
        Public ReadOnly Property PropertyAccessor As New PropertyAccessor

        ' Without a stored full name: first and last name.
        Public Property FullName As String
            Get
                Return If(_fullName <> "", _fullName, (FirstName & " " & LastName).Trim())
            End Get
            Set(value As String)
                _fullName = If(value, "")
            End Set
        End Property

        Public ReadOnly Property Subject As String
            Get
                Return FullName
            End Get
        End Property
    End Class

    Public Class DistListItem
        Friend ReadOnly Members As New List(Of Recipient)

        Friend Sub New(name As String)
            DLName = name
        End Sub

        Public ReadOnly Property [Class] As OlObjectClass = OlObjectClass.olDistributionList
        Public Property DLName As String

        Public ReadOnly Property Subject As String
            Get
                Return DLName
            End Get
        End Property

        Public ReadOnly Property MemberCount As Integer
            Get
                Return Members.Count
            End Get
        End Property

        Public Function GetMember(Index As Integer) As Recipient
            Return Members(Index - 1)
        End Function
    End Class

    Public Class Recipient
        Friend Sub New(name As String, address As String)
            Me.Name = name
            Me.Address = address
        End Sub

        Public ReadOnly Property [Class] As OlObjectClass = OlObjectClass.olRecipient
        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String

        Public ReadOnly Property AddressEntry As AddressEntry
            Get
                Return New AddressEntry(Name, Address)
            End Get
        End Property
    End Class

    Public Class AddressEntry
        Friend Sub New(name As String, address As String)
            Me.Name = name
            Me.Address = address
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String
        Public ReadOnly Property Type As String = "SMTP"
        Public ReadOnly Property AddressEntryUserType As OlAddressEntryUserType = OlAddressEntryUserType.olSmtpAddressEntry

        ' Only SMTP entries exist here; Outlook gives no Exchange user for them.
        Public Function GetExchangeUser() As ExchangeUser
            Return Nothing
        End Function
    End Class

    Public Class ExchangeUser
        Public ReadOnly Property PrimarySmtpAddress As String = ""
    End Class

    Public Class UserProperties
        Inherits StandInCollection(Of UserProperty)

        Protected Overrides Function KeyOf(x As UserProperty) As String
            Return x.Name
        End Function

        Public Function Add(Name As String, Type As OlUserPropertyType, Optional AddToFolderFields As Object = Nothing, Optional DisplayFormat As Object = Nothing) As UserProperty
            Dim p As New UserProperty(Name, Type)
            List.Add(p)
            Return p
        End Function

        Public Function Find(Name As String, Optional Custom As Object = Nothing) As UserProperty
            Return Item(Name)
        End Function
    End Class

    Public Class UserProperty
        Friend Sub New(name As String, type As OlUserPropertyType)
            Me.Name = name
            Me.Type = type
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Type As OlUserPropertyType
        Public Property Value As Object = ""
    End Class

    ' MAPI properties by schema name, as set through SetProperty.
    Public Class PropertyAccessor
        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ' A property never set reads as an empty string.
        Public Function GetProperty(SchemaName As String) As Object
            Dim v As Object = Nothing
            ' Outlook raises an error for a property that was never set or does not exist. Callers
            ' that rely on the empty string returned here will behave differently against the real
            ' object model.
            Return If(Values.TryGetValue(SchemaName, v), v, "")
        End Function

        Public Sub SetProperty(SchemaName As String, Value As Object)
            Values(SchemaName) = Value
        End Sub

        Public Function BinaryToString(Value As Object) As String
            If TypeOf Value Is Byte() Then Return BitConverter.ToString(CType(Value, Byte())).Replace("-", "")
            Return CStr(Value)
        End Function
    End Class

    ' The attached files' names (display name, else the file name).
    Public Class Attachments
        Inherits StandInCollection(Of String)

        ''' <summary>
        ''' This stub's Add returns nothing, ignores Type and Position, and stores only the display
        ''' name. Outlook's Add returns the new Attachment object, and its items are Attachment
        ''' objects.
        ''' </summary>
        Public Sub Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing)
            If Not File.Exists(CStr(Source)) Then Throw New COMException("Cannot find this file. Verify the path and file name are correct.")
            List.Add(If(TypeOf DisplayName Is String AndAlso CStr(DisplayName) <> "", CStr(DisplayName), Path.GetFileName(CStr(Source))))
        End Sub
    End Class

    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
        olContactItem = 2
        olTaskItem = 3
        olDistributionListItem = 7
    End Enum

    Public Enum OlObjectClass
        olApplication = 0
        olNamespace = 1
        olFolder = 2
        olRecipient = 4
        olContact = 40
        olMail = 43
        olTask = 48
        olDistributionList = 69
    End Enum

    Public Enum OlInspectorClose
        olSave = 0
        olDiscard = 1
        olPromptForSave = 2
    End Enum

    Public Enum OlAccountType
        olExchange = 0
        olImap = 1
        olPop3 = 2
        olHttp = 3
        olEas = 4
        olOtherAccount = 5
    End Enum

    Public Enum OlBodyFormat
        olFormatUnspecified = 0
        olFormatPlain = 1
        olFormatHTML = 2
        olFormatRichText = 3
    End Enum

    Public Enum OlSaveAsType
        olTXT = 0
        olMSG = 3
        olHTML = 5
    End Enum

    Public Enum OlUserPropertyType
        olText = 1
        olNumber = 3
        olDateTime = 5
        olYesNo = 6
    End Enum

    Public Enum OlAttachmentType
        olByValue = 1
        olByReference = 4
    End Enum

    Public Enum OlDefaultFolders
        olFolderDeletedItems = 3
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderContacts = 10
        olFolderTasks = 13
        olFolderDrafts = 16
    End Enum

    Public Enum OlExchangeConnectionMode
        olNoExchange = 0
        olOffline = 100
        olCachedOffline = 200
        olDisconnected = 300
        olCachedDisconnected = 400
        olCachedConnectedHeaders = 500
        olCachedConnectedDrizzle = 600
        olCachedConnectedFull = 700
        olOnline = 800
    End Enum

    Public Enum OlAddressEntryUserType
        olExchangeUserAddressEntry = 0
        olOutlookContactAddressEntry = 10
        olSmtpAddressEntry = 30
    End Enum

    Public Enum OlGender
        olUnspecified = 0
        olFemale = 1
        olMale = 2
    End Enum
End Namespace

' Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook), part 1: the
' application, its session, windows (explorer, inspectors), folders, accounts and collections.
' Plain in-memory classes, called members only; items and enums are in OutlookItems.vb.
' The host sets the public stand-in settings on Application (account, outbox folder, contacts file).
Imports System.Runtime.InteropServices
Imports WinForms = System.Windows.Forms

Namespace Microsoft.Office.Interop.Outlook

    Public Class Application
        ' Stand-in settings (set by the host or a test).
        Public Property AccountAddress As String = ""   ' own SMTP address; empty = no account
        Public Property AccountName As String = ""
        Public Property ProfileName As String = "Outlook"
        Public Property OutboxFolder As String = ""     ' MailItem.Send writes one text file per mail here
        Public Property ContactsFile As String = ""     ' CSV (';', UTF-8) that fills the Contacts folder
        Public Property Version As String = "16.0.0.0"
        Public Property Offline As Boolean

        Public ReadOnly Property Session As [NameSpace]
        Public ReadOnly Property Inspectors As New Inspectors
        Private ReadOnly _explorer As Explorer
        Friend ActiveInsp As Inspector
        Friend ActiveWin As Object

        Public Sub New()
            Session = New [NameSpace](Me)
            _explorer = New Explorer(Session)
        End Sub

        Public Function GetNamespace(Type As String) As [NameSpace]
            Return Session
        End Function

        Public Function ActiveInspector() As Inspector
            Return ActiveInsp
        End Function

        Public Function ActiveExplorer() As Explorer
            Return _explorer
        End Function

        Public Function ActiveWindow() As Object
            Return If(ActiveWin, _explorer)
        End Function

        Public Function CreateItem(ItemType As OlItemType) As Object
            Select Case ItemType
                Case OlItemType.olMailItem : Return New MailItem(Me)
                Case OlItemType.olTaskItem : Return New TaskItem(Me)
            End Select
            Throw New COMException("The Outlook stand-in creates only mail and task items.")
        End Function
    End Class

    Public Class [NameSpace]
        Friend ReadOnly App As Application
        Friend ReadOnly Folders As New List(Of Folder)

        Friend Sub New(app As Application)
            Me.App = app
            ' Only these four default folders exist. GetDefaultFolder for any other type, such as
            ' Outbox or Calendar, throws here, whereas Outlook returns those folders.
            Folders.Add(New Folder(Me, "Inbox", OlDefaultFolders.olFolderInbox, OlItemType.olMailItem))
            Folders.Add(New Folder(Me, "Drafts", OlDefaultFolders.olFolderDrafts, OlItemType.olMailItem))
            Folders.Add(New Folder(Me, "Sent Items", OlDefaultFolders.olFolderSentMail, OlItemType.olMailItem))
            Folders.Add(New Folder(Me, "Contacts", OlDefaultFolders.olFolderContacts, OlItemType.olContactItem))
        End Sub

        Friend ReadOnly Property StoreName As String
            Get
                Return If(App.AccountAddress = "", "Outlook", App.AccountAddress)
            End Get
        End Property

        Public ReadOnly Property Accounts As Accounts
            Get
                Return New Accounts(App)
            End Get
        End Property

        Public ReadOnly Property DefaultStore As Store
            Get
                Return New Store(StoreName)
            End Get
        End Property

        Public ReadOnly Property Offline As Boolean
            Get
                Return App.Offline
            End Get
        End Property

        Public ReadOnly Property CurrentProfileName As String
            Get
                Return App.ProfileName
            End Get
        End Property

        ''' <summary>
        ''' These values are fixed: the session always reports no Exchange connection and an empty
        ''' server name and version, whatever account is set on Application.
        ''' </summary>
        Public ReadOnly Property ExchangeConnectionMode As OlExchangeConnectionMode = OlExchangeConnectionMode.olNoExchange
        Public ReadOnly Property ExchangeMailboxServerName As String = ""
        Public ReadOnly Property ExchangeMailboxServerVersion As String = ""

        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
            Dim f = Folders.FirstOrDefault(Function(x) x.FolderType = FolderType)
            If f Is Nothing Then Throw New COMException("The Outlook stand-in has no default folder " & FolderType.ToString() & ".")
            Return f
        End Function

        Public Function GetFolderFromID(EntryIDFolder As String, Optional EntryIDStore As Object = Nothing) As MAPIFolder
            Dim f = Folders.FirstOrDefault(Function(x) x.EntryID = EntryIDFolder)
            If f Is Nothing Then Throw New COMException("The attempted operation failed.  An object could not be found.")
            Return f
        End Function

        ' A small modal list of the session's folders; Cancel returns Nothing.
        Public Function PickFolder() As MAPIFolder
            Using dlg As New WinForms.Form With {.Text = "Select Folder", .Width = 320, .Height = 300, .StartPosition = WinForms.FormStartPosition.CenterScreen}
                Dim list As New WinForms.ListBox With {.Dock = WinForms.DockStyle.Fill, .DisplayMember = "Name"}
                list.Items.AddRange(Folders.ToArray())
                list.SelectedIndex = 0
                Dim ok As New WinForms.Button With {.Text = "OK", .DialogResult = WinForms.DialogResult.OK, .Dock = WinForms.DockStyle.Bottom}
                Dim cancel As New WinForms.Button With {.Text = "Cancel", .DialogResult = WinForms.DialogResult.Cancel, .Dock = WinForms.DockStyle.Bottom}
                dlg.Controls.AddRange({list, ok, cancel})
                dlg.AcceptButton = ok
                dlg.CancelButton = cancel
                If dlg.ShowDialog() = WinForms.DialogResult.OK Then Return CType(list.SelectedItem, MAPIFolder)
            End Using
            Return Nothing
        End Function

        ' There is no address book (Exchange directory) here, so no entry ID is known.
        Public Function GetAddressEntryFromID(ID As String) As AddressEntry
            Return Nothing
        End Function
    End Class

    Public Class Store
        Public ReadOnly Property DisplayName As String

        Friend Sub New(name As String)
            DisplayName = name
        End Sub
    End Class

    Public Class Accounts
        Inherits StandInCollection(Of Account)

        Friend Sub New(app As Application)
            If app.AccountAddress <> "" Then List.Add(New Account(app))
        End Sub
    End Class

    ' The one POP3 account made from Application.AccountAddress / AccountName.
    Public Class Account
        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property SmtpAddress As String
            Get
                Return _app.AccountAddress
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return _app.AccountAddress
            End Get
        End Property

        Public ReadOnly Property UserName As String
            Get
                Return _app.AccountName
            End Get
        End Property

        Public ReadOnly Property CurrentUser As Recipient
            Get
                Return New Recipient(If(_app.AccountName = "", _app.AccountAddress, _app.AccountName), _app.AccountAddress)
            End Get
        End Property

        Public ReadOnly Property DeliveryStore As Store
            Get
                Return _app.Session.DefaultStore
            End Get
        End Property

        ''' <summary>
        ''' Fixed: the account always reports POP3, with empty Exchange server name and version.
        ''' </summary>
        Public ReadOnly Property AccountType As OlAccountType = OlAccountType.olPop3
        Public ReadOnly Property ExchangeMailboxServerName As String = ""
        Public ReadOnly Property ExchangeMailboxServerVersion As String = ""
    End Class

    Public Class MAPIFolder
        Friend ReadOnly Session As [NameSpace]
        Friend ReadOnly FolderType As OlDefaultFolders
        Private _items As Items

        Friend Sub New(session As [NameSpace], name As String, type As OlDefaultFolders, itemType As OlItemType)
            Me.Session = session
            Me.Name = name
            FolderType = type
            DefaultItemType = itemType
            ' A new ID is made for every Application. An EntryID kept from an earlier run
            ' therefore matches no folder, and GetFolderFromID throws, whereas Outlook's entry IDs
            ' persist across sessions.
            EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant()
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property EntryID As String
        Public ReadOnly Property DefaultItemType As OlItemType
        Public ReadOnly Property [Class] As OlObjectClass = OlObjectClass.olFolder

        Public ReadOnly Property FullFolderPath As String
            Get
                Return "\\" & Session.StoreName & "\" & Name
            End Get
        End Property

        ' The Contacts folder is filled from Application.ContactsFile on first access.
        Public ReadOnly Property Items As Items
            Get
                If _items Is Nothing Then
                    _items = New Items
                    If FolderType = OlDefaultFolders.olFolderContacts Then LoadContacts(Session.App.ContactsFile, _items)
                End If
                Return _items
            End Get
        End Property

        ' First line: ContactItem property names; a row with DLName is a distribution list whose
        ' Members column names its members (separated by ','), matched to contacts by FullName.
        Private Shared Sub LoadContacts(path As String, items As Items)
            If String.IsNullOrEmpty(path) Then Return
            Dim lists As New List(Of KeyValuePair(Of DistListItem, String))
            Using p As New Global.Microsoft.VisualBasic.FileIO.TextFieldParser(path, System.Text.Encoding.UTF8)
                p.SetDelimiters(";")
                Dim head = p.ReadFields()
                Dim col = Function(row As String(), name As String) As String
                              Dim i = Array.FindIndex(head, Function(h) String.Equals(h.Trim(), name, StringComparison.OrdinalIgnoreCase))
                              Return If(i >= 0 AndAlso i < row.Length, row(i).Trim(), "")
                          End Function
                While Not p.EndOfData
                    Dim row = p.ReadFields()
                    If col(row, "DLName") <> "" Then
                        Dim dl As New DistListItem(col(row, "DLName"))
                        lists.Add(New KeyValuePair(Of DistListItem, String)(dl, col(row, "Members")))
                        items.List.Add(dl)
                        Continue While
                    End If
                    Dim c As New ContactItem
                    For i = 0 To Math.Min(head.Length, row.Length) - 1
                        Dim prop = GetType(ContactItem).GetProperty(head(i).Trim(), System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                        If prop Is Nothing OrElse Not prop.CanWrite Then Continue For
                        If prop.PropertyType.IsEnum Then
                            prop.SetValue(c, [Enum].ToObject(prop.PropertyType, CInt(Val(row(i)))))
                        Else
                            prop.SetValue(c, row(i).Trim())
                        End If
                    Next
                    items.List.Add(c)
                End While
            End Using
            For Each pair In lists
                For Each m In pair.Value.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) x.Trim())
                    Dim c = items.List.OfType(Of ContactItem).FirstOrDefault(Function(x) String.Equals(x.FullName, m, StringComparison.OrdinalIgnoreCase))
                    pair.Key.Members.Add(New Recipient(m, If(c IsNot Nothing, c.Email1Address, If(m.Contains("@"), m, ""))))
                Next
            Next
        End Sub
    End Class

    Public Class Folder
        Inherits MAPIFolder

        Friend Sub New(session As [NameSpace], name As String, type As OlDefaultFolders, itemType As OlItemType)
            MyBase.New(session, name, type, itemType)
        End Sub
    End Class

    ' Base of the stand-in collections: Count, 1-based Item (or by name) and enumeration.
    Public MustInherit Class StandInCollection(Of T)
        Implements IEnumerable

        Friend ReadOnly List As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As T
            Get
                If TypeOf Index Is String Then
                    For Each x In List
                        If String.Equals(KeyOf(x), CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return x
                    Next
                    Return Missing(CStr(Index))
                End If
                ' An index outside 1 to Count throws ArgumentOutOfRangeException here rather than
                ' the COMException Outlook raises.
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Protected Overridable Function KeyOf(x As T) As String
            ' Collections that do not override KeyOf (Accounts, Selection, Inspectors) never match
            ' a name. An index given as a string then falls through to Missing.
            Return Nothing
        End Function

        Protected Overridable Function Missing(name As String) As T
            ' Without an override an unknown name gives Nothing, where Outlook throws; only Items
            ' overrides this.
            Return Nothing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    ' Items of a folder; by name an item is found by its Subject (contact: full name, list: DLName).
    Public Class Items
        Inherits StandInCollection(Of Object)

        Protected Overrides Function KeyOf(x As Object) As String
            Return CStr(x.Subject)
        End Function

        Protected Overrides Function Missing(name As String) As Object
            Throw New COMException("The attempted operation failed.  An object could not be found.")
        End Function

        Public Function GetLast() As Object
            Return List.LastOrDefault()
        End Function

        ' Filters are not evaluated here (the add-in never passes one): the same items come back.
        Public Function Restrict(Filter As String) As Items
            Return Me
        End Function
    End Class

    Public Class Selection
        Inherits StandInCollection(Of Object)
    End Class

    Public Class Inspectors
        Inherits StandInCollection(Of Inspector)
    End Class

    Public Class Explorer
        Friend Sub New(session As [NameSpace])
            Me.Session = session
            CurrentFolder = session.Folders(0)
        End Sub

        Public ReadOnly Property Session As [NameSpace]
        Public Property CurrentFolder As MAPIFolder
        Public ReadOnly Property Selection As New Selection

        Public Sub AddToSelection(Item As Object)
            Selection.List.Add(Item)
        End Sub

        Public Sub ClearSelection()
            Selection.List.Clear()
        End Sub

        Public Sub Activate()
            Session.App.ActiveWin = Me
        End Sub
    End Class

    ' The inspector's Close method. A VB class can't hold a method and an event of one name, so
    ' the event Close is the Inspector's own and the method is reached through this interface:
    ' CType(insp, _Inspector).Close(OlInspectorClose.olDiscard) (MailItem.Close does this).
    Public Interface _Inspector
        Sub Close(SaveMode As OlInspectorClose)
    End Interface

    Public Class Inspector
        Implements _Inspector

        Private ReadOnly _app As Application
        Private _doc As Word.Document
        Friend IsClosed As Boolean
        Public Event Close()

        Friend Sub New(app As Application, item As Object)
            _app = app
            CurrentItem = item
            app.Inspectors.List.Add(Me)
        End Sub

        Public ReadOnly Property CurrentItem As Object

        ' Stand-in: caret position in the item's body as the host's editor reports it (-1 = end of
        ' the body); Word's Selection.TypeText inserts there.
        Public Property CaretPosition As Integer = -1

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return _app.Session
            End Get
        End Property

        Public Function IsWordMail() As Boolean
            Return True
        End Function

        Public ReadOnly Property WordEditor As Object
            Get
                If _doc Is Nothing Then _doc = New Word.Document(Me)
                Return _doc
            End Get
        End Property

        Public Sub Activate()
            _app.ActiveInsp = Me
            _app.ActiveWin = Me
        End Sub

        Private Sub CloseInspector(SaveMode As OlInspectorClose) Implements _Inspector.Close
            If IsClosed Then Return
            ' olPromptForSave shows no prompt and, like olDiscard, saves nothing. olSave saves
            ' only mail items, so changes to any other item, such as a TaskItem, are dropped,
            ' where Outlook would save them.
            If SaveMode = OlInspectorClose.olSave AndAlso TypeOf CurrentItem Is MailItem Then CType(CurrentItem, MailItem).Save()
            IsClosed = True
            _app.Inspectors.List.Remove(Me)
            If _app.ActiveInsp Is Me Then _app.ActiveInsp = _app.Inspectors.List.LastOrDefault()
            If _app.ActiveWin Is Me Then _app.ActiveWin = Nothing
            RaiseEvent Close()
        End Sub

        ' Display: a simple non-modal window showing the item; closing it closes the inspector.
        Friend Sub ShowWindow()
            Dim item = CurrentItem
            Dim mail = TryCast(item, MailItem)
            Dim box As New WinForms.TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = WinForms.ScrollBars.Vertical, .Dock = WinForms.DockStyle.Fill,
                .Text = If(mail Is Nothing, "", "To: " & mail.To & vbCrLf & "Cc: " & mail.CC & vbCrLf) & "Subject: " & item.Subject & vbCrLf & vbCrLf & item.Body}
            Dim win As New WinForms.Form With {.Text = CStr(item.Subject), .Width = 640, .Height = 480}
            win.Controls.Add(box)
            Dim shut = False
            AddHandler Close, Sub()
                                   If shut Then Return
                                   shut = True
                                   win.Close()
                               End Sub
            AddHandler win.FormClosed, Sub()
                                           shut = True
                                           CloseInspector(OlInspectorClose.olDiscard)
                                       End Sub
            win.Show()
            Activate()
        End Sub
    End Class
End Namespace

' The host example: does Outlook's part and no more. It starts the Outlook stand-in session from
' its settings (App.config, or Key=Value arguments), loads Serienmail.dll, creates ThisAddIn as the
' VSTO loader does (Initialize, Startup, RequestService for the ribbon) and shows a compose window
' and an explorer window, each with a button per ribbon control that calls its callbacks through
' reflection, as Office does.
Imports System.Configuration
Imports System.Reflection
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook

Module Program
    Friend App As Outlook.Application

    <STAThread>
    Sub Main(args As String())
        ' Outlook is no .NET program, so an add-in there has no entry assembly and My.Application.Info
        ' (the version in the about dialog and the mails) is the add-in's: so in a second domain here.
        If AppDomain.CurrentDomain.IsDefaultAppDomain() Then
            Dim outlookDomain = AppDomain.CreateDomain("Outlook", Nothing, AppDomain.CurrentDomain.SetupInformation)
            outlookDomain.SetData("args", args)
            outlookDomain.DoCallBack(AddressOf MainInOutlookDomain)
            Return
        End If
        System.Windows.Forms.Application.EnableVisualStyles()
        App = New Outlook.Application With {
            .AccountAddress = Setting(args, "AccountAddress"),
            .AccountName = Setting(args, "AccountName"),
            .ProfileName = Setting(args, "ProfileName"),
            .OutboxFolder = FullPath(Setting(args, "OutboxFolder")),
            .ContactsFile = FullPath(Setting(args, "ContactsFile"))}
        Directory.CreateDirectory(App.OutboxFolder)
        Microsoft.Office.Interop.Excel.Application.OutputFolder = FullPath(Setting(args, "ExcelFolder"))

        Dim addInAssembly As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Serienmail.dll"))
        Dim addIn = CType(Activator.CreateInstance(addInAssembly.GetType("Serienmail.ThisAddIn"), New HostFactory(), New HostServices()), OutlookAddInBase)
        addIn.Initialize()
        addIn.OnStartup()
        Dim ribbon = CType(addIn.RequestService(GetType(IRibbonExtensibility).GUID), IRibbonExtensibility)

        Dim mail As Outlook.MailItem = App.CreateItem(Outlook.OlItemType.olMailItem)
        Dim compose As New ComposeForm(mail, ribbon)
        compose.Show()
        Dim explorer As New ExplorerForm(ribbon)
        System.Windows.Forms.Application.Run(explorer)
        addIn.OnShutdown()
    End Sub

    Private Sub MainInOutlookDomain()
        Main(CType(AppDomain.CurrentDomain.GetData("args"), String()))
    End Sub

    Private Function Setting(args As String(), key As String) As String
        Dim arg = args.FirstOrDefault(Function(a) a.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase))
        Return If(arg IsNot Nothing, arg.Substring(key.Length + 1), ConfigurationManager.AppSettings(key))
    End Function

    Private Function FullPath(value As String) As String
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, value))
    End Function

    Private Class HostServices
        Implements IServiceProvider

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return If(serviceType Is GetType(Outlook.Application), App, Nothing)
        End Function
    End Class
End Module

''' <summary>The control Office hands to every callback.</summary>
Friend Class RibbonControl
    Implements IRibbonControl

    Public Sub New(id As String, tag As String, context As Object)
        Me.Id = id
        Me.Tag = tag
        Me.Context = context
    End Sub

    Public ReadOnly Property Id As String Implements IRibbonControl.Id
    Public ReadOnly Property Context As Object Implements IRibbonControl.Context
    Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
End Class

''' <summary>
''' One window's ribbon: the customUI XML of GetCustomUI, shown as a row of buttons per tab. Labels,
''' images, visibility and enabling come from the callbacks the XML names.
''' </summary>
Friend Class RibbonBar
    Inherits FlowLayoutPanel
    Implements IRibbonUI

    Private ReadOnly _ribbon As Object
    Private ReadOnly _xml As XDocument
    Private ReadOnly _context As Object

    Public Sub New(ribbon As IRibbonExtensibility, ribbonId As String, context As Object)
        _ribbon = ribbon
        _context = context
        Dim customUI = ribbon.GetCustomUI(ribbonId)
        Dock = DockStyle.Top
        AutoSize = True
        If String.IsNullOrEmpty(customUI) Then Return
        _xml = XDocument.Parse(customUI)
        Dim onLoad = _xml.Root.Attribute("onLoad")
        If onLoad IsNot Nothing Then Callback(onLoad.Value, Me)
        Build()
    End Sub

    Private Sub Build()
        Controls.Clear()
        For Each tabElement In _xml.Descendants().Where(Function(e) e.Name.LocalName = "tab")
            Dim tabControl As New RibbonControl(CStr(tabElement.Attribute("id")), CStr(tabElement.Attribute("tag")), _context)
            If tabElement.Attribute("getVisible") IsNot Nothing AndAlso Not CBool(Callback(tabElement.Attribute("getVisible").Value, tabControl)) Then Continue For
            Dim caption = If(tabElement.Attribute("getLabel") IsNot Nothing, CStr(Callback(tabElement.Attribute("getLabel").Value, tabControl)), CStr(tabElement.Attribute("label")))
            Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Font = New Font(Font, FontStyle.Bold), .Padding = New Padding(0, 8, 8, 0)})
            For Each element In tabElement.Descendants().Where(Function(e) e.Name.LocalName = "button")
                Dim control As New RibbonControl(CStr(element.Attribute("id")), CStr(element.Attribute("tag")), _context)
                Dim button As New Button With {.Text = CStr(element.Attribute("label")), .AutoSize = True, .Name = control.Id,
                    .TextImageRelation = TextImageRelation.ImageAboveText}
                If element.Attribute("getImage") IsNot Nothing Then
                    Try
                        ' The picture is an IPictureDisp made through AxHost, which Mono lacks.
                        Callback(element.Attribute("getImage").Value, control)
                    Catch ex As Exception
                    End Try
                End If
                If element.Attribute("getEnabled") IsNot Nothing Then button.Enabled = CBool(Callback(element.Attribute("getEnabled").Value, control))
                Dim action = CStr(element.Attribute("onAction"))
                AddHandler button.Click, Sub()
                                             RaiseEvent ActionStarting(Me, EventArgs.Empty)
                                             Callback(action, control)
                                             RaiseEvent ActionDone(Me, EventArgs.Empty)
                                         End Sub
                Controls.Add(button)
            Next
        Next
    End Sub

    Public Event ActionStarting As EventHandler
    Public Event ActionDone As EventHandler

    Private Function Callback(name As String, argument As Object) As Object
        Return _ribbon.GetType().InvokeMember(name, BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Instance, Nothing, _ribbon, {argument})
    End Function

    Public Sub InvalidateRibbon() Implements IRibbonUI.Invalidate
        If _xml IsNot Nothing Then Build()
    End Sub

    Public Sub InvalidateControl(ControlID As String) Implements IRibbonUI.InvalidateControl
        InvalidateRibbon()
    End Sub
End Class

''' <summary>The compose window of a new mail: To, Subject, body and the compose ribbon.</summary>
Friend Class ComposeForm
    Inherits Form

    Private ReadOnly _mail As Outlook.MailItem
    Private ReadOnly _inspector As Outlook.Inspector
    Private ReadOnly _to As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly _subject As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly _body As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical}

    Public Sub New(mail As Outlook.MailItem, ribbon As IRibbonExtensibility)
        _mail = mail
        _inspector = mail.GetInspector
        Text = "Nachricht - Outlook"
        Size = New Size(800, 500)
        Dim bar As New RibbonBar(ribbon, "Microsoft.Outlook.Mail.Compose", _inspector)
        AddHandler bar.ActionStarting, Sub() ToMail()
        AddHandler bar.ActionDone, Sub() FromMail()
        Controls.Add(_body)
        Controls.Add(_subject)
        Controls.Add(New Label With {.Text = "Betreff:", .Dock = DockStyle.Top, .AutoSize = True})
        Controls.Add(_to)
        Controls.Add(New Label With {.Text = "An:", .Dock = DockStyle.Top, .AutoSize = True})
        Controls.Add(bar)
        AddHandler Activated, Sub() _inspector.Activate()
        ' The body box is the mail's editor: what is typed goes to the item at once, and what the
        ' add-in types into the item from a modeless window (insert placeholder) shows when idle.
        AddHandler _body.TextChanged, Sub() If _mail.Body <> _body.Text Then _mail.Body = _body.Text
        AddHandler System.Windows.Forms.Application.Idle, AddressOf SyncBody
        AddHandler FormClosed, Sub() RemoveHandler System.Windows.Forms.Application.Idle, AddressOf SyncBody
        AddHandler _inspector.Close, Sub() BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    ''' <summary>What the user typed goes into the mail item before a ribbon action runs.</summary>
    Private Sub ToMail()
        _inspector.Activate()
        _mail.To = _to.Text
        _mail.Subject = If(_subject.Text.Length > 0, _subject.Text, Nothing)
        If _mail.Body <> _body.Text Then _mail.Body = _body.Text
        _inspector.CaretPosition = _body.SelectionStart
    End Sub

    ''' <summary>An action may have changed the item (e.g. a placeholder typed into the body).</summary>
    Private Sub FromMail()
        _to.Text = _mail.To
        _subject.Text = _mail.Subject
        SyncBody(Nothing, Nothing)
    End Sub

    Private Sub SyncBody(sender As Object, e As EventArgs)
        If _body.Text = _mail.Body Then
            _inspector.CaretPosition = _body.SelectionStart
        Else
            _body.Text = _mail.Body
            _body.SelectionStart = Math.Max(0, _inspector.CaretPosition)
        End If
    End Sub
End Class

''' <summary>The explorer: the current folder (mail or contacts), its items and the explorer ribbon.</summary>
Friend Class ExplorerForm
    Inherits Form

    Private ReadOnly _explorer As Outlook.Explorer = App.ActiveExplorer
    Private ReadOnly _folders As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly _items As New ListBox With {.Dock = DockStyle.Fill, .SelectionMode = SelectionMode.MultiExtended}
    Private ReadOnly _bar As RibbonBar

    Public Sub New(ribbon As IRibbonExtensibility)
        Text = "Posteingang - Outlook"
        Size = New Size(700, 450)
        StartPosition = FormStartPosition.Manual
        Location = New Point(0, 520)
        _folders.Items.AddRange(New Object() {
            App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox),
            App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts),
            App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)})
        _folders.DisplayMember = "Name"
        _bar = New RibbonBar(ribbon, "Microsoft.Outlook.Explorer", _explorer)
        Controls.Add(_items)
        Controls.Add(_folders)
        Controls.Add(_bar)
        AddHandler _folders.SelectedIndexChanged, AddressOf FolderSwitch
        AddHandler _items.SelectedIndexChanged, AddressOf SelectionChange
        _folders.SelectedIndex = 0
    End Sub

    Private Sub FolderSwitch(sender As Object, e As EventArgs)
        _explorer.CurrentFolder = CType(_folders.SelectedItem, Outlook.MAPIFolder)
        _items.Items.Clear()
        For Each item In _explorer.CurrentFolder.Items
            _items.Items.Add(New ItemEntry(item))
        Next
        ' Office re-reads getVisible of the tabs when the folder changes.
        _bar.InvalidateRibbon()
    End Sub

    Private Sub SelectionChange(sender As Object, e As EventArgs)
        _explorer.ClearSelection()
        For Each entry As ItemEntry In _items.SelectedItems
            _explorer.AddToSelection(entry.Item)
        Next
    End Sub

    Private Class ItemEntry
        Public ReadOnly Item As Object

        Public Sub New(item As Object)
            Me.Item = item
        End Sub

        Public Overrides Function ToString() As String
            If TypeOf Item Is Outlook.ContactItem Then Return Item.FirstName & " " & Item.LastName & " <" & Item.Email1Address & ">"
            If TypeOf Item Is Outlook.DistListItem Then Return Item.DLName
            Return Item.Subject
        End Function
    End Class
End Class

Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the add-in once for the whole run, as stubs/OutlookHost does: the Outlook stand-in session
''' on a temporary folder, ThisAddIn created with the host's factory, Initialize, Startup and the
''' ribbon from RequestService. Globals.ThisAddIn can be set only once, so all tests share it.
''' </summary>
Public Module AddIn
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "SerienmailTests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly App As Outlook.Application
    Public ReadOnly ThisAddIn As OutlookAddInBase
    Public ReadOnly Ribbon As Serienmail.Ribbon

    Sub New()
        Directory.CreateDirectory(Folder)
        App = New Outlook.Application With {
            .AccountAddress = "anwender@localhost", .AccountName = "Anwender",
            .OutboxFolder = Path.Combine(Folder, "outbox"),
            .ContactsFile = Path.Combine(Folder, "contacts.csv")}
        Directory.CreateDirectory(App.OutboxFolder)
        Microsoft.Office.Interop.Excel.Application.OutputFolder = Folder
        ThisAddIn = New Serienmail.ThisAddIn(New HostFactory(), New Services())
        ThisAddIn.Initialize()
        ThisAddIn.OnStartup()
        Ribbon = CType(ThisAddIn.RequestService(GetType(IRibbonExtensibility).GUID), Serienmail.Ribbon)
    End Sub

    ''' <summary>Touching the module starts the add-in (its Sub New).</summary>
    Public Sub Start()
    End Sub

    ''' <summary>
    ''' While the form is open, a timer closes every modal message box (a refused step would block
    ''' the run otherwise).
    ''' </summary>
    Public Sub CloseMessageBoxesWhileOpen(form As Form)
        Dim timer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        AddHandler form.FormClosed, Sub() timer.Dispose()
    End Sub

    ''' <summary>Waits, handling window messages, until done or the seconds have passed.</summary>
    Public Sub WaitUntil(done As Func(Of Boolean), Optional seconds As Integer = 60)
        Dim until = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>A new mail in an active compose window, as the host's compose window makes it.</summary>
    Public Function ComposeMail(subject As String, body As String) As Outlook.MailItem
        Dim mail As Outlook.MailItem = App.CreateItem(Outlook.OlItemType.olMailItem)
        mail.Subject = subject
        mail.Body = body
        mail.GetInspector.Activate()
        Return mail
    End Function

    ''' <summary>The mails sent since the outbox was last cleared: header lines and body.</summary>
    Public Function SentMails() As List(Of SentMail)
        Return Directory.GetFiles(App.OutboxFolder).OrderBy(Function(f) f).Select(Function(f) New SentMail(File.ReadAllText(f))).ToList()
    End Function

    Public Sub ClearOutbox()
        For Each file In Directory.GetFiles(App.OutboxFolder)
            IO.File.Delete(file)
        Next
    End Sub

    Public Class SentMail
        Public ReadOnly Headers As New List(Of KeyValuePair(Of String, String))
        Public ReadOnly Body As String

        Public Sub New(text As String)
            Dim parts = text.Split({vbCrLf & vbCrLf, vbLf & vbLf}, 2, StringSplitOptions.None)
            For Each line In parts(0).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim colon = line.IndexOf(": ")
                Headers.Add(New KeyValuePair(Of String, String)(line.Substring(0, colon), line.Substring(colon + 2)))
            Next
            Body = If(parts.Length > 1, parts(1), "")
        End Sub

        Default Public ReadOnly Property Item(name As String) As String
            Get
                Return Headers.Where(Function(h) h.Key = name).Select(Function(h) h.Value).FirstOrDefault()
            End Get
        End Property

        Public Function All(name As String) As List(Of String)
            Return Headers.Where(Function(h) h.Key = name).Select(Function(h) h.Value).ToList()
        End Function
    End Class

    Private Class Services
        Implements IServiceProvider

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return If(serviceType Is GetType(Outlook.Application), App, Nothing)
        End Function
    End Class
End Module

''' <summary>Every test class derives from this, so the add-in runs before a test opens a form.</summary>
Public MustInherit Class AddInTests
    Protected Sub New()
        AddIn.Start()
    End Sub
End Class

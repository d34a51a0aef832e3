' Opens the about, system-info and account dialogs and compares what their Load fills in with this
' machine and the test session. It then checks that the remote-support command hands its page to
' the browser set in the environment, and how account types are named. The system-info
' expectations are read from /etc and /proc files, so that test only passes where those files
' exist.
Imports Outlook = Microsoft.Office.Interop.Outlook

' The dialogs are opened modeless here (the ribbon shows them modally), so their Load runs as from the ribbon.
Public Class InfoTests
    Inherits AddInTests
    <Fact>
    Public Sub AboutShowsTheAddInVersion()
        Using form As New Serienmail.frmInfo
            form.Show()
            ' The label is the fixed text followed by the add-in assembly's version as text.
            Assert.Equal("Serienmail Vers. " & GetType(Serienmail.Ribbon).Assembly.GetName().Version.ToString(), form.lblVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SystemInfoShowsThisMachineAndTheSession()
        Using form As New Serienmail.frmSysteminfo
            form.Show()
            ' "PRETTY_NAME=" is 12 characters long, so Substring(12) keeps the value, and Trim
            ' removes its surrounding double quotes.
            Dim osName = File.ReadAllLines("/etc/os-release").First(Function(l) l.StartsWith("PRETTY_NAME=")).Substring(12).Trim(""""c)
            Assert.Equal(Environment.MachineName, form.tboMachineName.Text)
            Assert.Equal(osName, form.tboBetriebssystem.Text)
            Assert.Equal(File.ReadAllText("/proc/sys/kernel/osrelease").Trim(), form.tboVersion.Text)
            ' The expected SID is the fixed prefix followed by the current identity's Token as
            ' text.
            Assert.Equal("S-1-22-1-" & System.Security.Principal.WindowsIdentity.GetCurrent().Token.ToString(), form.tboSID.Text)
            Assert.Equal(AddIn.App.ProfileName, form.tboProfile.Text)
            Assert.Equal("1", form.tboCountAccounts.Text)
            Assert.Equal("anwender@localhost", form.tboSmtpAddressFirstAccount.Text)
            Assert.Equal("POP3", form.tboAccountTypeFirstAccount.Text)
            Assert.Equal(Path.GetDirectoryName(GetType(Serienmail.Ribbon).Assembly.Location), form.tboAppDirectory.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AccountListShowsTheSessionAccounts()
        Using form As New Serienmail.frmAccounts
            form.Show()
            ' The grid is bound to a list of account objects. Single asserts the session has
            ' exactly one.
            Dim account = CType(form.dgvAccounts.DataSource, List(Of Serienmail.clsAccount)).Single()
            Assert.Equal({"anwender@localhost", "POP3", "Anwender", "anwender@localhost"},
                         {account.SmtpAddress, account.AccountTypeAsString, account.CurrentUser, account.DeliveryStoreName})
            ' The raw AccountType column is hidden, while its text form is checked above through
            ' AccountTypeAsString.
            Assert.False(form.dgvAccounts.Columns("AccountType").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub RemoteSupportPageGoesToTheShell()
        ' xdg-open hands a URL to $BROWSER when no desktop is running: here a script that notes it.
        Dim opened = Path.Combine(AddIn.Folder, "opened.txt")
        Dim browser = Path.Combine(AddIn.Folder, "browser.sh")
        ' The script writes its first argument, the URL, to opened.txt. chmod +x makes it
        ' runnable, and the call waits for chmod to finish before BROWSER points at the script.
        File.WriteAllText(browser, "#!/bin/sh" & vbLf & "echo ""$1"" > '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x " & browser).WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", browser)

        AddIn.Ribbon.LoadTeamViewer(Nothing)

        ' The page is opened by a separate process, so the test polls for the file with a limit of
        ' 10 instead of reading it at once.
        AddIn.WaitUntil(Function() File.Exists(opened), 10)
        Assert.Equal("https://get.teamviewer.com/zalraren", File.ReadAllText(opened).Trim())
    End Sub

    <Theory>
    <InlineData(Outlook.OlAccountType.olExchange, "Exchange")>
    <InlineData(Outlook.OlAccountType.olImap, "IMAP")>
    <InlineData(Outlook.OlAccountType.olEas, "Exchange Active Sync (EAS)")>
    <InlineData(Outlook.OlAccountType.olOtherAccount, "unbekannt")>
    Public Sub AccountTypeToStringNamesTheType(type As Outlook.OlAccountType, expected As String)
        ' Types without a name of their own fall back to "unbekannt", as the olOtherAccount case
        ' shows.
        Assert.Equal(expected, Serienmail.clsFunctions.AccountTypeToString(type))
    End Sub
End Class

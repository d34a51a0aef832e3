' Fills a read-only information form on load with details about the machine, the operating system,
' the Outlook profile, the running application and the current Windows user. The Load handler
' gathers each value through private helper functions, shared helpers on clsFunctions and one
' clsInfoOutlook instance, and writes each value straight into its text box. Operating system
' values come from WMI queries against Win32_OperatingSystem, while network and identity values
' come from DNS and the current Windows identity. The details button opens a separate accounts
' dialog modally, and OK closes the form.
Option Strict On
Imports System.Linq
Imports System.Management
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Security.Principal
Imports System.Text
Imports Microsoft.Office.Interop

Public Class frmSysteminfo

    ''' <summary>
    ''' Machine name cached during Load before its text box is filled; nothing else in this form
    ''' reads it.
    ''' </summary>
    Private mMachineName As String

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Close()

    End Sub

    Private Sub btnDetails_Click(sender As Object, e As EventArgs) Handles btnDetails.Click

        Dim dlgAccounts As New frmAccounts

        ' Dialog anzeigen
        dlgAccounts.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so the dialog is released
        ' explicitly after it returns.
        dlgAccounts.Dispose()

    End Sub

    Private Sub frmSysteminfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Any exception skips the remaining steps and shows its message, and text boxes filled
        ' before the failure keep their values.
        Try

            ' *** PC Informationen ***
            Dim operatingSystem As String, servicePack As String
            Dim infoOutlook As New clsInfoOutlook

            mMachineName = GetMachineName()

            ' Informationen in Oberfläche übertragen
            tboMachineName.Text = mMachineName
            tboIPAdresse.Text = GetIPAddress.ToString
            tboScreenResolution.Text = GetScreenResolution()
            tboMacAddress.Text = clsFunctions.GetFirstMacAddress()
            tboProcessorID.Text = clsFunctions.GetFirstProcessorID()

            ' *** Betriebssystem ***
            ' Abfrage aller benötigten Informationen
            operatingSystem = GetInfoOperatingSystem("Caption")
            servicePack = GetInfoOperatingSystem("ServicePackMajorVersion")
            ' WMI reports 0 when no service pack is installed; otherwise caption X with major
            ' version 2 becomes "X SP 2".
            If servicePack <> "0" Then
                operatingSystem = operatingSystem & " SP " & servicePack
            End If

            ' Informationen in Oberfläche übertragen
            tboBetriebssystem.Text = operatingSystem
            tboWindowsDirectory.Text = GetInfoOperatingSystem("WindowsDirectory")
            tboSystemDirectory.Text = GetInfoOperatingSystem("SystemDirectory")
            tboVersion.Text = GetInfoOperatingSystem("Version")

            ' *** Microsoft Outlook ***
            tboOutlookVersion.Text = infoOutlook.OutlookVersion
            tboOutlookStatus.Text = infoOutlook.ConnectionMode
            tboExchangeServerName.Text = infoOutlook.ExchangeServerName
            tboProfile.Text = infoOutlook.Profile
            tboDefaultStore.Text = infoOutlook.DefaultStore

            ' *** Anwendung ***
            tboAppName.Text = GetAppName()
            tboAppDirectory.Text = GetAppDirectory()

            ' *** User ***
            tboUsername.Text = GetUserName()
            tboAuthentication.Text = GetAuthenticationType()

            ' *** Account ***
            tboCountAccounts.Text = infoOutlook.CountAccounts.ToString
            tboSmtpAddressFirstAccount.Text = infoOutlook.SmtpAddressOfFirstAccount
            tboAccountTypeFirstAccount.Text = infoOutlook.AccountTypeOfFirstAccount

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the WMI query and joins the requested property of every returned object with "|", so
    ''' one object yields its value alone and two yield "A|B". The query must return at least one
    ''' object, because the final step strips the last character of the joined string.
    ''' </summary>
    Private Function GetInfoOperatingSystem(sProperty As String) As String

        Dim objOSSet As ManagementObjectCollection
        Dim objOS As ManagementObject
        Dim strProperty As String

        ' WMI-Klasse durchsuchen
        Using mosOS As New ManagementObjectSearcher("SELECT * FROM win32_OperatingSystem")

            ' Liste aller Objekte der WMI-Klasse abrufen
            objOSSet = mosOS.Get()

            ' Disposes the returned collection together with the searcher.
            Using objOSSet

                strProperty = ""

                ' Informationen auslesen
                For Each objOS In objOSSet
                    strProperty = strProperty & objOS(sProperty).ToString() & "|"
                Next

            End Using
        End Using

        strProperty = strProperty.Substring(0, strProperty.Length - 1)

        Return strProperty

    End Function

    ''' <summary>
    ''' Uses the same join-and-trim pattern as GetInfoOperatingSystem but is fixed to the
    ''' SystemDrive property, giving for example "C:".
    ''' </summary>
    Private Function SystemDrive() As String

        Dim objOSSet As ManagementObjectCollection
        Dim objOS As ManagementObject
        Dim strProperty As String

        'WMI-Klasse durchsuchen
        Dim mosOS As New ManagementObjectSearcher("SELECT * FROM win32_OperatingSystem")

        'Liste aller Objekte der WMI-Klasse abrufen
        objOSSet = mosOS.Get()

        strProperty = ""

        'Informationen auslesen
        For Each objOS In objOSSet
            strProperty = strProperty & objOS("SystemDrive").ToString() & "|"
        Next

        strProperty = strProperty.Substring(0, strProperty.Length - 1)

        Return strProperty

    End Function

    Private Function GetMachineName() As String
        Return Environment.MachineName
    End Function

    Private Function GetIPAddress() As String

        Dim sb As New StringBuilder

        For Each ipAddress As Net.IPAddress In Net.Dns.GetHostEntry(My.Computer.Name).AddressList
            If ipAddress.AddressFamily = AddressFamily.InterNetwork Then
                sb.Append(ipAddress.ToString & ";")
            End If
        Next

        Return sb.ToString

    End Function

    Private Function GetAppName() As String

        Return Assembly.GetExecutingAssembly.GetName().Name

    End Function

    Private Function GetAppDirectory() As String

        Dim path = Assembly.GetExecutingAssembly.GetName().CodeBase
        If path.StartsWith("file:///", StringComparison.CurrentCultureIgnoreCase) Then path = path.Substring(Len("file:///"))
        Return IO.Path.GetDirectoryName(path)

    End Function

    Private Function GetScreenResolution() As String

        ' Uses the full bounds of the primary screen, giving for example "1920 x 1080".
        Return My.Computer.Screen.Bounds.Width & " x " & My.Computer.Screen.Bounds.Height

    End Function

    Private Function GetUserName() As String

        Return WindowsIdentity.GetCurrent().Name

    End Function

    Private Function GetAuthenticationType() As String

        Return WindowsIdentity.GetCurrent().AuthenticationType

    End Function

    ''' <summary>
    ''' Returns the size in bytes of the running executable file.
    ''' </summary>
    Private Function GetAppSize() As Long

        Dim Path As String
        Path = Application.ExecutablePath

        Dim dateiinfo As New IO.FileInfo(Path)
        Return (dateiinfo.Length)

    End Function

End Class

Imports System.Management
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Security.Principal
Imports System.Reflection

''' <summary>
''' Partial half of the form whose controls come from the designer file; each new instance fills its
''' read-only text boxes once in the Load handler, and the two buttons either close it or open the
''' account list.
''' </summary>
Public Class frmSysteminfo

    Dim mMachineName As String

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnDetails_Click(sender As Object, e As EventArgs) _
      Handles btnDetails.Click

        Dim objForm As frmAccounts

        ' A form shown with ShowDialog is only hidden when it closes, not disposed, so Dispose is
        ' called right after the modal call returns.
        objForm = New frmAccounts
        objForm.ShowDialog()
        objForm.Dispose()

    End Sub

    ''' <summary>
    ''' Every query runs inside one Try, so the first one that throws stops all later fields from
    ''' being filled; they stay blank and only that exception's message is shown.
    ''' </summary>
    Private Sub frmSysteminfo_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim objInfoOutlook As clsInfoOutlook
        Dim os_name As String
        Dim os_service_pack_major_version As String
        Dim sMessageActivated As String
        Dim sMessageDeactivated As String
        sMessageActivated = My.Resources.frmSysteminfoStrings.MessageActivated
        sMessageDeactivated = My.Resources.frmSysteminfoStrings.MessageDeactivated

        Try
            objInfoOutlook = New clsInfoOutlook

            'PC
            mMachineName = GetMachineName()
            tboMachineName.Text = mMachineName

            tboIPAdresse.Text = GetIPAddress().ToString
            tboScreenResolution.Text = GetScreenResolution()
            tboMacAddress.Text = clsFunctions.GetFirstMacAddress()
            tboProcessorID.Text = clsFunctions.GetFirstProcessorID()


            'Betriebssystem
            os_name = GetInfoOperatingSystem("Caption")
            os_service_pack_major_version = GetInfoOperatingSystem("ServicePackMajorVersion")
            ' The WMI value arrives as text, so the check compares against the string "0". With a
            ' value of 2, a caption "X" becomes "X SP 2"; with "0" the caption is shown unchanged.
            If os_service_pack_major_version <> "0" Then
                os_name = os_name & " SP " & os_service_pack_major_version
            End If
            tboBetriebssystem.Text = os_name

            tboWindowsDirectory.Text = GetInfoOperatingSystem("WindowsDirectory")
            tboSystemDirectory.Text = GetInfoOperatingSystem("SystemDirectory")
            tboVersion.Text = GetInfoOperatingSystem("Version")

            'Outlook
            tboOutlookVersion.Text = objInfoOutlook.OutlookVersion
            tboOutlookStatus.Text = objInfoOutlook.ConnectionMode
            ' The Exchange server name is only read while Outlook is not offline; otherwise the
            ' box keeps its designer default.
            If Not objInfoOutlook.IsOutlookOffline() Then
                tboExchangeServerName.Text = objInfoOutlook.ExchangeServerName
            End If
            tboProfile.Text = objInfoOutlook.Profile
            tboDefaultStore.Text = objInfoOutlook.DefaultStore

            ' The flag is shown to the user only as the localized activated or deactivated text
            ' loaded from the form's resources.
            If pIsOutlookVbaAddInConnected Then
                tboOutlookVbaAddIn.Text = sMessageActivated
            Else
                tboOutlookVbaAddIn.Text = sMessageDeactivated
            End If

            'Anwendung/Serienmail
            tboAppName.Text = GetAppName()
            tboAppDirectory.Text = GetAppDirectory()

            'Benutzer
            tboFolderDocuments.Text = clsFunctions.GetPersonalFolder()
            tboUsername.Text = GetUserName()
            tboAuthentication.Text = GetAuthenticationType()
            tboSID.Text = clsFunctions.GetSidCurrentUser()


            'Language
            tboLanguageOperatingSystem.Text = GetLanguageOperatingSystem()
            tboLanguageAddIn.Text = GetLanguageAddin()

            'Account
            tboCountAccounts.Text = objInfoOutlook.CountAccounts.ToString
            tboSmtpAddressFirstAccount.Text = objInfoOutlook.SmtpAddressOfFirstAccount
            tboAccountTypeFirstAccount.Text = objInfoOutlook.AccountTypeOfFirstAccount

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Queries Win32_OperatingSystem over WMI and appends the requested property of every returned
    ''' instance followed by "|", then cuts the final separator. One instance yields just its value.
    ''' An empty result makes Substring(0, -1) throw, and a null property makes ToString throw; both
    ''' end up in Load's message box.
    ''' </summary>
    Private Function GetInfoOperatingSystem(ByVal sProperty As String) As String

        Dim objItemCollection As ManagementObjectCollection
        Dim objAttribute As ManagementObject
        Dim sResult As String = ""

        Using objQuery As New ManagementObjectSearcher("SELECT * FROM win32_OperatingSystem")

            objItemCollection = objQuery.Get

            Using objItemCollection

                For Each objAttribute In objItemCollection

                    sResult = sResult & objAttribute(sProperty).ToString & "|"

                Next objAttribute

            End Using

        End Using

        sResult = sResult.Substring(0, sResult.Length - 1)

        Return sResult

    End Function

    ''' <summary>
    ''' Same query-and-join pattern as GetInfoOperatingSystem, fixed to the SystemDrive property.
    ''' </summary>
    Private Function SystemDrive() As String

        Dim objItemCollection As ManagementObjectCollection
        Dim objAttribute As ManagementObject
        Dim sResult As String = ""

        Dim objQuery As New ManagementObjectSearcher("SELECT * FROM win32_OperatingSystem")

        objItemCollection = objQuery.Get

        For Each objAttribute In objItemCollection

            sResult = sResult & objAttribute("SystemDrive").ToString & "|"

        Next objAttribute

        sResult = sResult.Substring(0, sResult.Length - 1)

        Return sResult

    End Function

    Private Function GetMachineName() As String

        Return Environment.MachineName

    End Function

    Private Function GetIPAddress() As String

        Dim strAddress As StringBuilder = New StringBuilder()

        Dim arrAddresslist As IPAddress() = Dns.GetHostEntry(My.Computer.Name).AddressList()

        For Each currentAddress As IPAddress In arrAddresslist

            If currentAddress.AddressFamily = AddressFamily.InterNetwork Then

                strAddress.Append(currentAddress.ToString() + ";")

            End If

        Next

        Return strAddress.ToString

    End Function

    Private Function GetAppName() As String

        Return Reflection.Assembly.GetExecutingAssembly().GetName.Name

    End Function

    Private Function GetAppDirectory() As String

        Dim sLocRemoveString As String
        Dim sAppDirectory As String

        sAppDirectory = Reflection.Assembly.GetExecutingAssembly.GetName().CodeBase
        sLocRemoveString = "file:///"
        If (sAppDirectory.StartsWith(sLocRemoveString, StringComparison.CurrentCultureIgnoreCase)) Then
            sAppDirectory = New Uri(sAppDirectory).LocalPath
        End If

        Return IO.Path.GetDirectoryName(sAppDirectory)

    End Function

    Private Function GetScreenResolution() As String

        ' Reads only the primary screen's bounds in pixels, for example "1920 x 1080".
        Return My.Computer.Screen.Bounds.Width & " x " & My.Computer.Screen.Bounds.Height

    End Function

    Private Function GetUserName() As String

        Return System.Security.Principal.WindowsIdentity.GetCurrent().Name

    End Function

    Private Function GetAuthenticationType() As String

        Return WindowsIdentity.GetCurrent.AuthenticationType

    End Function

    ''' <summary>
    ''' Size in bytes of the executable that started the process, which is not necessarily this
    ''' assembly's own file.
    ''' </summary>
    Private Function GetAppSize() As Long

        Dim sProg As String
        Dim objFileInfo As IO.FileInfo

        sProg = Windows.Forms.Application.ExecutablePath
        objFileInfo = New IO.FileInfo(sProg)

        Return objFileInfo.Length

    End Function

    ''' <summary>
    ''' CurrentCulture controls number and date formatting, for example "German (Germany) (de)".
    ''' </summary>
    Private Function GetLanguageOperatingSystem() As String

        Return Thread.CurrentThread.CurrentCulture.DisplayName & " (" & Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName & ")"

    End Function

    ''' <summary>
    ''' CurrentUICulture decides which localized resources the add-in loads, so it can differ from
    ''' the formatting culture shown above.
    ''' </summary>
    Private Function GetLanguageAddin() As String

        Return Thread.CurrentThread.CurrentUICulture.DisplayName & " (" & Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName & ")"

    End Function

End Class

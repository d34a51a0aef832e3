Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Reflection
Imports System.Resources
Imports System.Threading

Imports System.IO

' Ursprünglicher Ordner ThisApplication
<System.Runtime.InteropServices.ComVisible(True)>
Public Class Ribbon
    Implements Microsoft.Office.Core.IRibbonExtensibility


    ''' <summary>
    ''' Member declaration
    ''' </summary>
    Private _ribbon As Microsoft.Office.Core.IRibbonUI
    ''' <summary>
    ''' Member declaration
    ''' </summary>
    Private WithEvents _Outlook As Outlook.Application

    Private WithEvents _expl As Outlook.Explorer

    Private molMail As Outlook.MailItem

    ''' <summary>
    ''' These strings are read once, when the Ribbon object is created, in the UI culture current at
    ''' that moment. A later culture change does not update them.
    ''' </summary>
    Private _ErrorNoSubject As String = My.Resources.RibbonStrings.ErrorNoSubject

    Private _ErrorNoMailitem As String = My.Resources.RibbonStrings.ErrorNoMailItem

    Private _ErrorNoContactExplorer As String = My.Resources.RibbonStrings.ActivateContactsView

    Private _SubjectLicensePrefix As String = My.Resources.RibbonStrings.SubjectLicenseHardwarePrefix

    Private _SubjectUserLicensePrefix As String = My.Resources.RibbonStrings.SubjectLicenseUserPrefix

    Private _SubjectLicense As String = My.Resources.RibbonStrings.SubjectLicense

    Private _SubjectLicenses As String = My.Resources.RibbonStrings.SubjectLicenses

    ''' <summary>
    ''' Constant for placeholder
    ''' </summary>
    Private Const _cPlaceholder As String = "%"

    Private Sub _expl_FolderSwitch()

        ' Office re-queries the callbacks of that control, such as its visibility. _ribbon is
        ' Nothing until Ribbon_Load has run.
        _ribbon.InvalidateControl("tabSerienmailContact")

    End Sub

    ''' <summary>
    ''' GetCustomUI
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI

        ' Stays empty for any ribbon ID not handled below, so that window gets no custom ribbon.
        Dim strCustomUI As String = String.Empty

        'Findet heraus, ob Ribbon 2013 oder 2010
        Dim lngVersion As Integer = clsFunctions.GetOutlookVersion()
        ' Only the exact name "de-DE", case ignored, selects the German XML. "de-AT" or "de-CH"
        ' get the English file.
        Dim thisLanguage As String = Thread.CurrentThread.CurrentUICulture.Name

        ' The compose ID is compared case-sensitively, while the explorer ID below is compared
        ' ignoring case.
        If ribbonID = "Microsoft.Outlook.Mail.Compose" Then
            ' Only major version 15 gets the 2013 layout. Every other number, newer ones included,
            ' takes Ribbon.xml or Ribbon_en.xml.
            If lngVersion = 15 Then
                If String.Compare(thisLanguage, "de-DE", True) = 0 Then
                    strCustomUI = GetResourceText("Serienmail.Ribbon_2013.xml")
                Else
                    strCustomUI = GetResourceText("Serienmail.Ribbon_2013_en.xml")
                End If

            Else
                If String.Compare(thisLanguage, "de-DE", True) = 0 Then
                    strCustomUI = GetResourceText("Serienmail.Ribbon.xml")
                Else
                    strCustomUI = GetResourceText("Serienmail.Ribbon_en.xml")
                End If
            End If

        ElseIf String.Compare(ribbonID, "Microsoft.Outlook.Explorer", True) = 0 Then
            If String.Compare(thisLanguage, "de-DE", True) = 0 Then
                strCustomUI = GetResourceText("Serienmail.RibbonContact.xml")
            Else
                strCustomUI = GetResourceText("Serienmail.RibbonContact_en.xml")
            End If

        End If

        ' Nothing when GetResourceText finds no embedded resource with that name.
        Return strCustomUI

    End Function

    ''' <summary>
    ''' Office passes the ribbon in here when it loads, and the reference is kept for
    ''' InvalidateControl. Public callbacks are looked up by name, so a rename has to be followed in
    ''' the ribbon XML.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI)
        _ribbon = ribbonUI
    End Sub


    Public Function GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp

        ' Tag is lowercased, so the case labels must stay lowercase. An unknown tag falls through
        ' to Nothing and the control shows no image.
        Select Case control.Tag.ToLower

            Case "symbol_percent"

                Return clsPictureConverter.ImageToPictureDisp(My.Resources.Resources.symbol_percent)

            Case "mail_forward_all"

                Return clsPictureConverter.ImageToPictureDisp(My.Resources.Resources.mail_forward_all)

            Case "mail_forward"

                Return clsPictureConverter.ImageToPictureDisp(My.Resources.Resources.mail_forward)

            Case "information2"

                Return clsPictureConverter.ImageToPictureDisp(My.Resources.Resources.information2)

            Case "data_out"

                Return clsPictureConverter.ImageToPictureDisp(My.Resources.Resources.data_out)

            Case "teamviewer"

                Return clsPictureConverter.ImageToPictureDisp(My.Resources.Resources.teamviewer_logo)

        End Select

        Return Nothing

    End Function

    Public Function VisibleTabSerienmail(ByVal control As IRibbonControl) As Boolean

        ' AndAlso reads ActiveExplorer only for explorer contexts. The folder checked belongs to
        ' the active explorer, which is not necessarily the one in control.Context.
        If TypeOf control.Context Is Microsoft.Office.Interop.Outlook.Explorer _
            AndAlso CType(Globals.ThisAddIn.Application.ActiveExplorer(),
                      Outlook.Explorer).CurrentFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then

            Return True

        End If

        Return False

    End Function


    Public Sub StartInsertPlaceholder(ByVal control As IRibbonControl)

        Try

            ' ActiveInspector is Nothing when no item window is open; the resulting exception is
            ' caught and shown below.
            Dim oItem As Object = Globals.ThisAddIn.Application.ActiveInspector.CurrentItem

            ' Depends on Option Strict Off: Class is read late-bound, and the Object is narrowed
            ' to MailItem without a cast.
            If oItem.Class = Outlook.OlObjectClass.olMail Then

                Dim oMail As Outlook.MailItem = oItem

                Call InsertPlaceholder(oMail)

            Else

                MessageBox.Show(_ErrorNoMailitem, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Implements the click event of the ribbon button, controls demo version and calls the serial e-mail function
    ''' </summary>
    ''' <param name="control">An IRibbonControl object that is passed when the ribbon button is clicked</param>
    Public Sub StartSerienEmail(ByVal control As IRibbonControl)

        Try

            Dim oItem As Object = Globals.ThisAddIn.Application.ActiveInspector.CurrentItem

            If oItem.Class = Outlook.OlObjectClass.olMail Then

                Dim oMail As Outlook.MailItem = oItem

                ' Only a Nothing subject is refused; an empty string passes.
                If oMail.Subject IsNot Nothing Then

                    ' if clicked on the Serienmail button on the ribbon, the serial e-mail function gets called
                    SerienEmail(oMail)

                Else

                    MessageBox.Show(_ErrorNoSubject, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If

            Else

                MessageBox.Show(_ErrorNoMailitem, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    Public Sub StartTestEmail(ByVal control As IRibbonControl)
        Dim emailAddress As String = String.Empty

        Try

            emailAddress = Serienmail.GetEmailAddress()

            ' Empty means no account was found, every fallback was empty, or the lookup failed.
            If emailAddress.Length > 0 Then

                Dim oItem As Object = Globals.ThisAddIn.Application.ActiveInspector.CurrentItem

                If oItem.Class = Outlook.OlObjectClass.olMail Then

                    Dim oMail As Outlook.MailItem = oItem

                    SendTestEmail(oMail, emailAddress)

                Else

                    System.Windows.Forms.MessageBox.Show(My.Resources.RibbonStrings.MessageNewEmail, "Serienmail",
                                       MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If

            Else

                System.Windows.Forms.MessageBox.Show(My.Resources.RibbonStrings.ErrorOwnEmailAddress, "Serienmail",
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    ''' <summary>
    ''' Show Licenceinfo
    ''' </summary>
    Public Sub StartInfo(ByVal control As IRibbonControl)

        Dim frmInfo As New frmInfo

        Try
            With frmInfo

                ' ShowDialog does not dispose a modal form, so Dispose is called explicitly after
                ' it returns.
                .ShowDialog()
                .Dispose()

            End With

            frmInfo = Nothing

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show(ex.Message, "Serienmail",
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ''' <summary>
    ''' Show Systeminfo
    ''' </summary>
    Public Sub StartSystemInfo(ByVal control As IRibbonControl)

        Dim frmSysteminfo As New frmSysteminfo

        Try
            With frmSysteminfo

                .ShowDialog()
                .Dispose()

            End With

            frmSysteminfo = Nothing

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show(ex.Message, "Serienmail",
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub


    ''' <summary>
    ''' Initiates the conversion of records of a table from Outlook into an Excel file.
    ''' If this is done in the contact view of Outlook.
    ''' </summary>
    ''' <param name="control">An IRibbonControl object that is passed when the ribbon button is clicked</param>
    Public Sub StartExportContacts(ByVal control As IRibbonControl)

        Try

            ' Without an open explorer, ActiveExplorer is Nothing and the resulting exception is
            ' shown by the Catch.
            If CType(Globals.ThisAddIn.Application.ActiveExplorer(),
                      Outlook.Explorer).CurrentFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then

                OpenFormExportContacts()

            Else

                MessageBox.Show(_ErrorNoContactExplorer, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Pushes the right form depending on license type for editing
    ''' </summary>
    Public Sub EditLicense(ByVal control As IRibbonControl)

        ' Only a user licence with a known account address shows the user dialog. Every other case
        ' falls back to the hardware dialog.
        If pIsUserLicense Then

            If Not String.IsNullOrEmpty(clsFunctions.GetEmailAddress()) Then

                ShowUserLicense()

            Else

                EditHardwareLicense()

            End If

        Else

            EditHardwareLicense()

        End If

    End Sub

    ''' <summary>
    ''' Connects with the TeamViewer Server via hyper link
    ''' </summary>
    Public Sub LoadTeamViewer(ByVal control As IRibbonControl)

        Try

            Const TeamViewerLink As String = "https://get.teamviewer.com/zalraren"

            clsFunctions.FollowHyperlink(TeamViewerLink)

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show(ex.Message, "Serienmail",
                       MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    ''' <summary>
    ''' When pressing the license button, it is proceeds according to whether a new license
    ''' has to be generated or an existing changed.
    ''' </summary>
    ''' <param name="Subject">MAC address or user name of the computer, for which a license needs to be generated.
    ''' In this case the user name is used.</param>
    ''' <param name="Count">Number of registration keys, which is at least 1.</param>
    Private Sub CreateEmail(ByVal Subject As String, Count As Integer)

        Try

            Dim newMail As New clsNewMail

            newMail.Email = pcEmailForLicence

            ' A count of exactly 1 uses the singular text. Any other count, 0 included, uses the
            ' plural text.
            If Count = 1 Then

                ' The prefix may use {0} for the assembly version and {1} for pcApplication. Every
                ' "%" in the licence text is replaced by Subject, for example "A, B".
                newMail.Subject = String.Format(_SubjectLicensePrefix, My.Application.Info.Version.ToString(),
                                                pcApplication) & _SubjectLicense.Replace(_cPlaceholder, Subject)

            Else

                newMail.Subject = String.Format(_SubjectLicensePrefix, My.Application.Info.Version.ToString(),
                                                pcApplication) & _SubjectLicenses.Replace(_cPlaceholder, Subject)

            End If

            ' The same joined list is also handed to clsNewMail as the user property "MacAddress".
            newMail.AddUserProperty("MacAddress", Subject)

            newMail.CreateNewMail(True)

            newMail = Nothing

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub



    ''' <summary>
    ''' When pressing the license button and when the registry status is demo, an appropriate email is needed.
    ''' </summary>
    Private Sub CreateEmailUserLicense()

        Try

            Dim newMail As New clsNewMail

            newMail.Email = pcEmailForLicence
            ' The user-licence request carries no address list, only the version and the
            ' application name.
            newMail.Subject = String.Format(_SubjectUserLicensePrefix, My.Application.Info.Version.ToString(), pcApplication)

            newMail.CreateNewMail(True)

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    ''' <summary>
    ''' Turns the list of mac address into a single mac address string
    ''' </summary>
    ''' <param name="lstMacAddresses">List of mac addresses.</param>
    ''' <returns>String with mac addresses</returns>
    Private Function GetSubject(lstMacAddresses As List(Of String)) As String

        ' Starts as Nothing, so an empty list returns Nothing; &= treats Nothing as "". For
        ' example, {"A","B","C"} gives "A, B, C".
        Dim strSubject As String = Nothing
        Dim intAutoLoopItemCount = lstMacAddresses.Count - 1

        For intAutoItem = 0 To intAutoLoopItemCount
            If intAutoItem > 0 Then
                strSubject &= ", "
            End If
            strSubject &= lstMacAddresses(intAutoItem)
        Next

        Return strSubject

    End Function

    ''' <summary>
    ''' Calls the form to open the form to create the Excel file with Outlook data.
    ''' </summary>
    Public Sub OpenFormExportContacts()

        Dim frmExportContacts As New frmExportContacts
        frmExportContacts.ShowDialog()
        frmExportContacts.Dispose()

    End Sub

    ''' <summary>
    ''' Opens the window for specifying the settings.
    ''' </summary>
    Private Sub EditHardwareLicense()
        Dim frmLizenz As New frmLizenz

        Try

            With frmLizenz

                .ShowDialog()

                ' Properties are read after ShowDialog returns but before Dispose, while the form
                ' object still holds them.
                If .NewMail Then

                    Dim strSubject As String

                    Dim lstMacAddress As List(Of String) = .MacAddresses
                    strSubject = GetSubject(lstMacAddress)

                    ' The list count, not the subject text, decides between the singular and
                    ' plural subject.
                    CreateEmail(strSubject, lstMacAddress.Count)

                End If

                'Fenster zerstören
                .Dispose()

            End With

            frmLizenz = Nothing

        Catch ex As Exception

            Call MessageBox.Show(ex.Message, "Serienmail",
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' When pressing the license button and the cache version in the registry is real,
    ''' generates a form for entering the license key.
    ''' </summary>
    Private Sub ShowUserLicense()

        Dim frmLizenzUser As New frmLizenzUser

        Try

            With frmLizenzUser

                ' Set before ShowDialog so the dialog opens with the values held in the module
                ' fields.
                .LicenseeName = pLicenseeName
                .LicenseeCity = pLicenseeCity
                .LicenseVersion = pLicenseVersion
                .ShowDialog()

                ' NewMail takes precedence over CheckHardwareLicense. The hardware dialog opens
                ' after this form has closed but before it is disposed.
                If .NewMail Then
                    CreateEmailUserLicense()
                ElseIf .CheckHardwareLicense Then
                    EditHardwareLicense()
                End If

                .Dispose()

            End With

            frmLizenzUser = Nothing

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    ''' <summary>
    ''' Gets the XML ribbon definition file.
    ''' </summary>
    ''' <param name="resourceName">Resource name of the XML ribbon file.</param>
    ''' <returns>Higher level ribbons.</returns>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String

        ' Manifest names are matched ordinally ignoring case, so "serienmail.ribbon.xml" finds
        ' "Serienmail.Ribbon.xml". The first match is read in full.
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As StreamReader = New StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        ' Nothing when no manifest name matches.
        Return Nothing

    End Function

End Class

Imports System.Text
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Outlook
Imports Office = Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

<System.Runtime.InteropServices.ComVisible(True)> Public Class Ribbon

	Implements Office.IRibbonExtensibility

	''' <summary>
	''' Stored by Ribbon_Load and used to invalidate controls so that Office calls their callbacks
	''' again.
	''' </summary>
	Private _ribon As IRibbonUI
	Private WithEvents _Outlook As Outlook.Application
	Private WithEvents _expl As Outlook.Explorer
	Private molMail As Outlook.MailItem
	''' <summary>
	''' These texts are read from the localized resources when the Ribbon instance is created, so
	''' they follow the UI culture at that moment and not later changes.
	''' </summary>
	Private _ErrorNoSubject As String = My.Resources.RibbonStrings.ErrorNoSubject
	Private _ErrorSensitivity As String = My.Resources.RibbonStrings.ErrorSensitivity
	Private _ErrorNoMailitem As String = My.Resources.RibbonStrings.ErrorNoMailItem
	Private _ErrorNoContactExplorer As String = My.Resources.RibbonStrings.ActivateContactsView
	Private _SubjectLicenseHardwarePrefix As String = My.Resources.RibbonStrings.SubjectLicenseHardwarePrefix
	Private _SubjectUserLicensePrefix As String = My.Resources.RibbonStrings.SubjectLicenseUserPrefix
	Private _SubjectLicenseSidPrefix As String = My.Resources.RibbonStrings.SubjectLicenseSidPrefix
	Private _SubjectUserLicenseFilePrefix As String = My.Resources.RibbonStrings.SubjectUserLicenseFilePrefix
	Private _SubjectLicense As String = My.Resources.RibbonStrings.SubjectLicense
	Private _SubjectLicenses As String = My.Resources.RibbonStrings.SubjectLicenses
	Private _GreetingText As String = My.Resources.RibbonStrings.GreetingText
	Private _OrderText As String = My.Resources.RibbonStrings.OrderText
	Private _RegistrationText As String = My.Resources.RibbonStrings.RegistrationText
	Private _CountLicensesText As String = My.Resources.RibbonStrings.CountLicensesText
	Private _BillingAddressText As String = My.Resources.RibbonStrings.BillingAddressText
	Private _QuestionSpellingErrors As String = My.Resources.RibbonStrings.QuestionSpellingErrors
	Private _VatText As String = My.Resources.RibbonStrings.VatText

	''' <summary>
	''' Marker in the singular and plural licence subject texts that is replaced by the joined
	''' hardware codes.
	''' </summary>
	Private Const _cPlaceholder As String = "%"
	''' <summary>
	''' Label used whenever GetLabel sees Outlook version 15. The next three name the editions, and
	''' the standard edition and the non-15 label share one value.
	''' </summary>
	Private Const _cSerienmailOffice2013 As String = "SERIENMAIL"
	Private Const _cSerienmailOffice As String = "Serienmail"
	Private Const _cSerienmailStandardEdition As String = "Serienmail"
	Private Const _cSerienmailProEdition As String = "SerienmailPro"

#Region "Internals"
	''' <summary>
	''' Invalidating the contact tab makes Office call VisibleTabSerienmail again, so the tab shows
	''' or hides to match the folder just opened.
	''' </summary>
	Private Sub _expl_FolderSwitch()
		_ribon.InvalidateControl("tabSerienmailContact")

	End Sub
#End Region
#Region "IRibbonExtensibility-Implementierungen"
	''' <summary>
	''' Macht das xml Ribbonfile verfügbar
	''' </summary>
	Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
		' Office passes one ribbon ID per window type. Only the mail compose window and the
		' explorer get XML, and any other ID gets String.Empty. The compose ID is compared
		' case-sensitively, the explorer ID ignoring case.
		Dim xmlRibbon As String = String.Empty
		' Two-letter code of the UI culture, e.g. "de" for both de-AT and de-DE. "es" picks
		' Spanish, and every other language such as "fr" falls back to the English XML.
		Dim strCulture As String = System.Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
		If ribbonID = "Microsoft.Outlook.Mail.Compose" Then
			If String.Compare(strCulture, "de", True) = 0 Then
				' Resource names carry the namespace prefix. GetResourceText matches them ignoring
				' case and gives Nothing if none exists.
				xmlRibbon = GetResourceText("Serienmail.Ribbon.xml")
			ElseIf String.Compare(strCulture, "es", True) = 0 Then
				xmlRibbon = GetResourceText("Serienmail.Ribbon_es.xml")
			Else
				xmlRibbon = GetResourceText("Serienmail.Ribbon_en.xml")
			End If
		ElseIf String.Compare(ribbonID, "Microsoft.Outlook.Explorer", True) = 0 Then
			If String.Compare(strCulture, "de", True) = 0 Then
				xmlRibbon = GetResourceText("Serienmail.RibbonContact.xml")
			ElseIf String.Compare(strCulture, "es", True) = 0 Then
				xmlRibbon = GetResourceText("Serienmail.RibbonContact_es.xml")
			Else
				xmlRibbon = GetResourceText("Serienmail.RibbonContact_en.xml")
			End If
		End If
		Return xmlRibbon
	End Function

#End Region
#Region "Ribbon-Funktionen"

	''' <summary>
	''' Ribbon bei Start initialisieren und Variablen zuweisen
	''' </summary>
	Public Sub Ribbon_Load(ByVal ribbonUI As Office.IRibbonUI)
		' Must run before any invalidation, because _expl_FolderSwitch calls through _ribon.
		_ribon = ribbonUI

	End Sub
	''' <summary>
	''' Grafiken dem Ribbon zuweisen
	''' </summary>
	''' <param name="control"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetImage(ByVal control As Microsoft.Office.Core.IRibbonControl) _
		As stdole.IPictureDisp
		' The Tag is lower-cased, so tags match regardless of case. A control with no Tag makes
		' ToLower throw. Unknown tags return Nothing, which leaves the control without an image.
		' Both forward tags share one picture.
		Dim retVal As stdole.IPictureDisp

		Select Case control.Tag.ToLower
			Case "symbol_percent"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.symbol_percent_32)
			Case "mail_forward_all"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.mail_forward_32)
			Case "mail_forward"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.mail_forward_32)
			Case "key"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.key_32)
			Case "information2"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.information_32)
			Case "system"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.system_32)
			Case "data_out"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.data_out)
			Case "teamviewer"
				retVal = clsPictureConverter.ImageToPictureDisp(My.Resources.teamviewer_logo)
			Case Else
				retVal = Nothing
		End Select

		Return retVal
	End Function

	''' <summary>
	''' Toolstripmenu beim start umbenennen
	''' </summary>
	''' <param name="control"></param>
	Function GetLabel(control As IRibbonControl) As String
		' Version 15 always yields the upper-case name, whatever the licence. Otherwise only a
		' valid licence with edition type 1 gives the Pro name; every other case, including an
		' invalid licence, gives the standard name.
		Dim retVal As String = Nothing

		If 15 = clsFunctions.GetOutlookVersion Then
			retVal = _cSerienmailOffice2013
		Else
			If pLicenseState = enLicenseState.Valid Then
				If pEditionType = 1 Then
					retVal = _cSerienmailProEdition
				Else
					retVal = _cSerienmailOffice
				End If
			Else
				retVal = _cSerienmailOffice
			End If
		End If

		Return retVal
	End Function
	''' <summary>
	''' Callback to set visibility of ribbon tab for contacts.
	''' </summary>
	''' <param name="control"></param>
	''' <returns>True if tab is visible, otherwise false.</returns>
	''' <remarks></remarks>
	Function VisibleTabSerienmail(control As IRibbonControl) As Boolean
		' The tab shows only when the context is an explorer and the active explorer's folder
		' holds contacts by default. For inspectors the result stays False.
		Dim retVal As Boolean

		If TypeOf control.Context Is Outlook.Explorer Then
			If Globals.ThisAddIn.Application.ActiveExplorer.CurrentFolder.DefaultItemType = OlItemType.olContactItem Then
				retVal = True
			End If

		End If
		Return retVal
	End Function

	''' <summary>
	''' Platzhalter in die aktuelle Email einfügen
	''' </summary>
	''' <param name="control">Ribbon-Control</param>
	''' <remarks></remarks>
	Public Sub StartInsertPlaceholder(control As IRibbonControl)
		Try
			Dim olMail As MailItem
			Dim objItem As Object
			' Throws when no inspector is open, and the Catch turns that into a warning box. Class
			' is read late-bound, so any item type can be tested before the cast.
			objItem = Globals.ThisAddIn.Application.ActiveInspector.CurrentItem
			If objItem.Class = OlObjectClass.olMail Then
				olMail = objItem
				InsertPlaceholder(olMail)
			Else
				MessageBox.Show(_ErrorNoMailitem, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If

		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try

	End Sub

	''' <summary>
	''' Standardserienmail generieren
	''' </summary>
	''' <param name="control">Ribbon-Control</param>
	Public Sub StartSerienEmail(control As IRibbonControl)
		Try
			Dim olMail As MailItem
			Dim objItem As Object
			objItem = Globals.ThisAddIn.Application.ActiveInspector.CurrentItem
			If objItem.Class = OlObjectClass.olMail Then
				olMail = objItem
				' A subject of Nothing stops the run. Sensitivity is checked before spelling, and
				' AndAlso means the spelling question is asked only after the sensitivity check
				' passed.
				If olMail.Subject IsNot Nothing Then
					If CheckSensitivity() AndAlso CheckAndIgnoreSpellingErrors() Then
						SerienEmail(olMail)
					End If
				Else
					MessageBox.Show(_ErrorNoSubject, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			Else
				MessageBox.Show(_ErrorNoMailitem, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If

		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try

	End Sub

	''' <summary>
	''' Returns True to proceed. Spelling is checked only when pIsOutlookVbaAddInConnected is set.
	''' If errors are found, the mailing continues only when the user answers No; any other answer
	''' returns False.
	''' </summary>
	Private Function CheckAndIgnoreSpellingErrors() As Boolean
		Dim SpellingError As New clsSpellingError
		Dim OK As Boolean

		If pIsOutlookVbaAddInConnected Then
			SpellingError.MailInspector = Globals.ThisAddIn.Application.ActiveInspector
			If SpellingError.CountSpellingErrors > 0 Then
				If clsFunctions.AskUser(_QuestionSpellingErrors) = DialogResult.No Then
					OK = True
				End If
			Else
				OK = True
			End If
		Else
			OK = True
		End If
		Return OK
	End Function

	''' <summary>
	''' Überprüfung der Email auf Sperre nach DSGVO
	''' </summary>
	''' <returns>True wenn keine Sperre vorliegt</returns>
	Private Function CheckSensitivity() As Boolean
		' The active inspector is handed to clsSensitivity. A failed check shows its message here,
		' so callers only need to stop.
		Dim objStatus As New clsSensitivity
		Dim IsOk As Boolean
		Dim MailInspector As Inspector = Globals.ThisAddIn.Application.ActiveInspector

		objStatus.MailInspector = MailInspector
		IsOk = objStatus.IsCheckSensitivityOk

		If Not IsOk Then
			MessageBox.Show(_ErrorSensitivity, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If
		Return IsOk
	End Function

	Public Sub StartTestEmail(control As IRibbonControl)
		Dim olMail As MailItem
		Dim objItem As Object
		Dim Emailaddress As String = String.Empty
		Try

			' The recipient is the user's own address from clsFunctions. An empty result stops
			' before any item is touched and shows a warning.
			Emailaddress = clsFunctions.GetEmailAddress
			If Emailaddress.Length > 0 Then
				objItem = Globals.ThisAddIn.Application.ActiveInspector.CurrentItem
				If objItem.Class = OlObjectClass.olMail Then
					olMail = objItem
					' A copy is sent, so the draft being edited keeps its recipients and stays
					' open.
					SendTestEmail(olMail, Emailaddress)
				Else
					MessageBox.Show(My.Resources.RibbonStrings.MessageNewEmail, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			Else
				MessageBox.Show(My.Resources.RibbonStrings.ErrorOwnEmailAddress, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub
	''' <summary>
	''' Infodialog für aktuelles Office aufrufen
	''' </summary>
	''' <param name="control">Ribbon-Control</param>
	Public Sub StartInfo(control As IRibbonControl)
		' The dialog is modal, so Dispose runs only after the user has closed it.
		Dim Dlg As New frmInfo
		Try
			With Dlg
				.ShowDialog()
				.Dispose()
			End With
			Dlg = Nothing
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub
	Public Sub StartSystemInfo(control As IRibbonControl)
		Dim Dlg As New frmSysteminfo
		Try
			With Dlg
				.ShowDialog()
				.Dispose()
			End With
			Dlg = Nothing
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try

	End Sub

	''' <summary>
	''' Uses the same contact-folder test that drives the tab visibility in VisibleTabSerienmail.
	''' </summary>
	Public Sub StartExportContacts(control As IRibbonControl)
		Try
			If Globals.ThisAddIn.Application.ActiveExplorer.CurrentFolder.DefaultItemType = OlItemType.olContactItem Then
				OpenFormExportContacts()
			Else
				MessageBox.Show(_ErrorNoContactExplorer, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If

		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub

	Public Sub EditLicense(ByVal control As Microsoft.Office.Core.IRibbonControl)
		ShowUserLicense()
	End Sub

	''' <summary>
	''' Openn TeamViewer page
	''' </summary>
	''' <param name="control">Ribbon-Control</param>
	Public Sub LoadTeamViewer(ByVal control As Microsoft.Office.Core.IRibbonControl)
		' Any error from opening the page is shown as an info box instead of reaching Office.
		Try
			Dim strUrl As String = "https://get.teamviewer.com/zalraren"
			clsFunctions.FollowHyperlink(strUrl)
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try
	End Sub
	''' <summary>
	''' Enable user license first
	''' </summary>
	Function CheckEnabling(control As IRibbonControl) As Boolean
		' Controls bound to this callback are enabled exactly when pIsOutlookVbaAddInConnected is
		' True at the time Office asks.
		Return pIsOutlookVbaAddInConnected
	End Function

#End Region
	''' <summary>
	''' The subject joins a formatted prefix ({0} add-in version, {1} edition) with the singular or
	''' plural text, chosen by the number of codes. Example: codes A and B become "A, B" and are put
	''' into the plural text at the marker.
	''' </summary>
	Private Sub CreateEmailHardwareLicense(HardwareCodes As List(Of String), Edition As String)
		Try
			Dim SubjectHardwareCode As String = GetSubjectHardwareCode(HardwareCodes)
			Dim objNewMail As New clsNewMail
			objNewMail.Email = "info@zalraren.de"
			If HardwareCodes.Count = 1 Then
				objNewMail.Subject = String.Format(_SubjectLicenseHardwarePrefix, My.Application.Info.Version.ToString, Edition) &
				_SubjectLicense.Replace(_cPlaceholder, SubjectHardwareCode)
			Else
				objNewMail.Subject = String.Format(_SubjectLicenseHardwarePrefix, My.Application.Info.Version.ToString, Edition) &
				_SubjectLicenses.Replace(_cPlaceholder, SubjectHardwareCode)
			End If
			' The joined codes are also stored as a MacAddress user property, so they can be read
			' without parsing the subject.
			objNewMail.AddUserProperty("MacAddress", SubjectHardwareCode)
			objNewMail.CreateNewMail(True)
			objNewMail = Nothing
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try

	End Sub

	''' <summary>
	''' The prefix format takes version, edition and SID as {0}, {1} and {2}. The SID is also stored
	''' as a user property.
	''' </summary>
	Private Sub CreateEmailSidLicense(Sid As String, Edition As String)
		Try
			Dim objNewMail As New clsNewMail
			objNewMail.Email = "info@zalraren.de"
			objNewMail.Subject = String.Format(_SubjectLicenseSidPrefix, My.Application.Info.Version.ToString, Edition, Sid)
			objNewMail.AddUserProperty("Sid", Sid)
			objNewMail.CreateNewMail(True)
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try

	End Sub

	''' <summary>
	''' Same pattern as the SID request, with the e-mail address in the subject and as the
	''' EmailAddress property.
	''' </summary>
	Private Sub CreateEmailUserLicenseFile(EmailAddress As String, Edition As String)
		Try
			Dim objNewMail As New clsNewMail
			objNewMail.Email = "info@zalraren.de"
			objNewMail.Subject = String.Format(_SubjectUserLicenseFilePrefix, My.Application.Info.Version.ToString, Edition, EmailAddress)
			objNewMail.AddUserProperty("EmailAddress", EmailAddress)
			objNewMail.CreateNewMail(True)
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try

	End Sub

	''' <summary>
	''' The VAT paragraph is added only when IsEmailAddressDomainFromEc accepts the address's
	''' domain. An empty address, or a domain that cannot be extracted, leaves that flag False.
	''' </summary>
	Private Sub CreateEmailUserLicense(ByVal EmailAddress As String, Edition As String)
		Dim Domain As String = Nothing
		Dim IsEmailAddressDomainFromEc As Boolean
		Try
			Dim objNewMail As New clsNewMail
			objNewMail.Email = "info@zalraren.de"
			objNewMail.Subject = String.Format(_SubjectUserLicensePrefix, My.Application.Info.Version.ToString, Edition, EmailAddress)
			' Domain der Email-Adresse prüfen
			If Not String.IsNullOrEmpty(EmailAddress) Then
				Domain = clsFunctions.GetDomainFromEmailAddress(EmailAddress)
				If Not String.IsNullOrEmpty(Domain) Then
					IsEmailAddressDomainFromEc = clsFunctions.IsEmailAddressDomainFromEc(Domain)
				End If
			End If

			' When connected, the body goes in as separate paragraphs; otherwise it goes in as
			' one plain-text string. Both name the edition.
			If pIsOutlookVbaAddInConnected Then
				objNewMail.BodyParagraphs = Me.GetBodyParagraphs(IsEmailAddressDomainFromEc, Edition)
			Else
				objNewMail.BodyText = Me.GetBodyText(IsEmailAddressDomainFromEc, Edition)
			End If

			objNewMail.CreateNewMail(True)
			objNewMail = Nothing
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try

	End Sub

	''' <summary>
	''' Joins the codes with ", ", e.g. {"A","B","C"} gives "A, B, C". A single code gives that code
	''' alone, and an empty list returns Nothing.
	''' </summary>
	Private Function GetSubjectHardwareCode(lstMacAddresses As List(Of String)) As String
		Dim SubjectMacAddress As String = Nothing
		For i As Integer = 0 To lstMacAddresses.Count - 1
			If i > 0 Then SubjectMacAddress = SubjectMacAddress & ", "
			SubjectMacAddress = SubjectMacAddress & lstMacAddresses(i)
		Next
		Return SubjectMacAddress
	End Function

	''' <summary>
	''' Fixed order: greeting, order text with the edition at {0}, licence count, registration,
	''' billing address, and VAT last when the flag is set.
	''' </summary>
	Private Function GetBodyParagraphs(IsEmailAddressDomainFromEc As Boolean, Edition As String) As List(Of String)
		Dim BodyParagraphs As New List(Of String)
		With BodyParagraphs
			.Add(_GreetingText)
			.Add(String.Format(_OrderText, Edition))
			.Add(_CountLicensesText)
			.Add(_RegistrationText)
			.Add(_BillingAddressText)
			If IsEmailAddressDomainFromEc Then .Add(_VatText)
		End With
		Return BodyParagraphs
	End Function

	''' <summary>
	''' Same paragraphs as GetBodyParagraphs, each followed by a blank line. The VAT line, when
	''' present, comes last with no blank line after it.
	''' </summary>
	Private Function GetBodyText(IsEmailAddressDomainFromEc As Boolean, Edition As String) As String
		Dim sb As New StringBuilder
		With sb
			.AppendLine(_GreetingText)
			.AppendLine()
			.AppendLine(String.Format(_OrderText, Edition))
			.AppendLine()
			.AppendLine(_CountLicensesText)
			.AppendLine()
			.AppendLine(_RegistrationText)
			.AppendLine()
			.AppendLine(_BillingAddressText)
			.AppendLine()
			If IsEmailAddressDomainFromEc Then .AppendLine(_VatText)
		End With
		Return sb.ToString
	End Function

	''' <summary>
	''' Openn Form for exporting contacts
	''' </summary>
	Public Sub OpenFormExportContacts()
		Using frmExportContacts As New frmExportContacts
			frmExportContacts.ShowDialog()
		End Using
	End Sub

	''' <summary>
	''' The licence dialog is pre-filled from the global licence values. A request mail is created
	''' only when NewMail is set, and exactly one kind is chosen in priority order: SID, then
	''' hardware codes, then a licence-file or user-licence request depending on EmailLicenseFile.
	''' </summary>
	Private Sub ShowUserLicense()
		Dim objLizenzUser As New frmLizenzUser
		Try
			With objLizenzUser
				Dim Edition As String
				.LicenseeName = pLicenseeName
				.LicenseeCity = pLicenseeCity
				.LicenseVersion = pLicenseVersion
				.EditionType = pEditionType
				.ShowDialog()
				If .NewMail Then
					' The edition name comes from the type chosen in the dialog, not from the
					' current pEditionType.
					Edition = GetEdition(.SelectedEditionType)
					If Not String.IsNullOrEmpty(.Sid) Then
						CreateEmailSidLicense(.Sid, Edition)
					ElseIf Not .HardwareCodes Is Nothing AndAlso .HardwareCodes.Count > 0 Then
						CreateEmailHardwareLicense(.HardwareCodes, Edition)
					Else
						If Not .EmailLicenseFile Then
							CreateEmailUserLicense(.EmailAddress, Edition)
						Else
							CreateEmailUserLicenseFile(.EmailAddress, Edition)
						End If
					End If
				End If
				.Dispose()
			End With
			objLizenzUser = Nothing
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub

	''' <summary>
	''' Type 1 gives the Pro name; any other value, including 0 or negative values, gives the
	''' standard name.
	''' </summary>
	Private Function GetEdition(EditionType As Integer) As String
		Dim strEdition As String = _cSerienmailStandardEdition
		If EditionType = 1 Then strEdition = _cSerienmailProEdition
		Return strEdition
	End Function


	''' <summary>
	''' Ressource laden
	''' </summary>
	''' <param name="resourceName"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Overloads Shared Function GetResourceText(ByVal resourceName As String) As String
		' Scans the assembly's embedded resource names, comparing without case. The first match is
		' read completely as text, and Using disposes the reader. Returns Nothing when no name
		' matches.
		Dim asm As Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
		Dim resourceNames() As String = asm.GetManifestResourceNames()
		For i As Integer = 0 To resourceNames.Length - 1
			If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
				Using resourceReader As IO.StreamReader = New IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
					If resourceReader IsNot Nothing Then
						Return resourceReader.ReadToEnd()
					End If
				End Using
			End If
		Next
		Return Nothing
	End Function
End Class

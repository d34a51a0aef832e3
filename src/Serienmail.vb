Imports Microsoft.Office.Interop.Outlook
Imports System.Reflection
Imports System.Runtime.InteropServices

Module Serienmail

	''' <summary>
	''' Öffnet den Serienmail-Dialog für das aktuelle Mailitem
	''' </summary>
	''' <param name="olMail">Aktuelles Mailitem</param>
	Public Sub SerienEmail(ByRef olMail As Microsoft.Office.Interop.Outlook.MailItem)
		' The dialog is shown modally with the mail and its subject. Only when it returns OK and
		' CloseEmailWindow is set is the compose window closed.
		Try

			Dim Ds As New frmSerienmail

			With Ds
				.Mail = olMail
				If olMail.Subject IsNot Nothing Then
					.Subject = olMail.Subject
				End If
			End With
			If Ds.ShowDialog() = DialogResult.OK Then
				If Ds.CloseEmailWindow Then
					' olDiscard closes without saving, so unsaved edits in the draft are lost.
					olMail.Close(OlInspectorClose.olDiscard)
				End If
			End If
			Ds.Close()
			Ds.Dispose()
			Ds = Nothing
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		End Try

	End Sub

	''' <summary>
	''' Fügt einen Platzhalter in das Mailitem ein
	''' </summary>
	''' <param name="olMail">Aktuelles Mailitem</param>
	Public Sub InsertPlaceholder(ByRef olMail As Microsoft.Office.Interop.Outlook.MailItem)
		Try
			' Shown modeless, so this returns at once and the user can keep editing the mail while
			' the form stays open.
			Dim Ds As New frmInsertPlaceholder
			With Ds
				.Mail = olMail
				.Show()
			End With

		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		End Try

	End Sub

	''' <summary>
	''' Uses the first account (Accounts is 1-based), falling back to its display name, then to the
	''' default store's display name, from which an address is extracted if it is not already valid.
	''' Any exception is swallowed, and the value gathered so far, or "", is returned.
	''' </summary>
	Public Function GetEmailAddress1() As String
		Dim strEmail As String = ""
		Dim objAcc As Account = Nothing
		Dim objNameSpace As [NameSpace] = Nothing
		Try
			objNameSpace = Globals.ThisAddIn.Application.Session
			If objNameSpace.Accounts.Count >= 1 Then
				objAcc = objNameSpace.Accounts.Item(1)
				strEmail = objAcc.SmtpAddress
				If String.IsNullOrEmpty(strEmail) Then
					strEmail = objAcc.DisplayName
					If String.IsNullOrEmpty(strEmail) Then
						strEmail = objNameSpace.DefaultStore.DisplayName
						If Not clsFunctions.IsValidEMailAddress(strEmail) Then
							strEmail = clsFunctions.GetEmailAddressFromExpression(strEmail)
						End If
					End If
				End If
				objAcc = Nothing
				objNameSpace = Nothing
			End If
		Catch ex As System.Exception

		End Try
		Return strEmail
	End Function
	Public Function SendTestEmail(ByRef olMail As Microsoft.Office.Interop.Outlook.MailItem, EMailAddress As String) As Boolean
		Dim blnOK As Boolean = True

		Try
			' The copy leaves the original draft's recipients untouched. When copying or sending
			' fails, the message is shown and False is returned.
			Dim copyMail As MailItem = olMail.Copy

			copyMail.To = EMailAddress

			copyMail.Send()

		Catch ex As System.Exception
			blnOK = False
			MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
		Return blnOK
	End Function


End Module

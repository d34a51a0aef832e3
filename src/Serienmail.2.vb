Imports Microsoft.Office.Interop
''' <summary>
''' Module members can be called unqualified from the ribbon code, for example SerienEmail and
''' GetEmailAddress.
''' </summary>
Module Serienmail

    ''' <summary>
    ''' Initiates the generation of serial e-mails
    ''' </summary>
    ''' <param name="olMail">E-Mail from the opened Outlook window</param>
    Public Sub SerienEmail(ByRef olMail As Outlook.MailItem)

        Try

            Dim frmSerienmail As New frmSerienmail

            With frmSerienmail

                ' Subject is copied only when it is not Nothing; otherwise the form keeps its own
                ' value.
                .Mail = olMail

                If olMail.Subject IsNot Nothing Then

                    .Subject = olMail.Subject

                End If

            End With

            ' if the form was executed with the OK button, then the opened e-mail is discarded
            If frmSerienmail.ShowDialog() = DialogResult.OK Then

                ' olDiscard closes the compose window without saving. Any result other than OK
                ' leaves the window open.
                olMail.Close(Outlook.OlInspectorClose.olDiscard)

            End If

            frmSerienmail.Close()
            frmSerienmail.Dispose()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Opens form to use placeholder in combination
    ''' with a text marked in the email body text between percentages.
    ''' Text will be treated as new placeholder
    ''' </summary>
    ''' <param name="olMail">E-Mail from the opened Outlook window</param>
    Public Sub InsertPlaceholder(ByRef olMail As Outlook.MailItem)

        Try

            Dim frmInsertPlaceholder As New frmInsertPlaceholder

            With frmInsertPlaceholder

                .Mail = olMail
                ' Shown modeless, so this method returns at once and the form keeps working on the
                ' mail afterwards.
                .Show()

            End With

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ''' <summary>
    ''' Get email address from account
    ''' </summary>
    ''' <returns>Emailaddress</returns>
    Public Function GetEmailAddress() As String

        ' Tries the SMTP address of the first account (Outlook collections start at 1), then the
        ' account's display name, then the default store's display name. Any exception leaves "".
        Dim outlookAccount As Outlook.Account = Nothing
        Dim outlookAccountName As Outlook.NameSpace = Nothing
        Dim emailAddress As String = ""

        Try
            'Account
            outlookAccountName = Globals.ThisAddIn.Application.Session
            If outlookAccountName.Accounts.Count >= 1 Then

                outlookAccount = outlookAccountName.Accounts.Item(1)

                emailAddress = outlookAccount.SmtpAddress
                If String.IsNullOrEmpty(emailAddress) Then

                    emailAddress = outlookAccount.DisplayName
                    If String.IsNullOrEmpty(emailAddress) Then

                        emailAddress = outlookAccountName.DefaultStore.DisplayName

                    End If

                End If

                outlookAccount = Nothing
                outlookAccountName = Nothing
            End If

        Catch ex As Exception

        End Try

        Return emailAddress

    End Function

    ''' <summary>
    ''' Sends e-mail to user
    ''' </summary>
    ''' <param name="olMail">Outlook Mail object</param>
    ''' <param name="EMailAddress">Emailaddress to send test mails.</param>
    ''' <returns>True when email was send successfully</returns>
    Public Function SendTestEmail(ByRef olMail As Outlook.MailItem, EMailAddress As String) As Boolean

        Dim blnSuccess As Boolean = True

        Try

            ' The copy is sent as is, placeholders included; the open template is not sent.
            Dim olNewMail As Outlook.MailItem = CType(olMail.Copy(), Outlook.MailItem)
            Dim blnBodyHasParsableContent As Boolean =
                (olMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML Or olMail.BodyFormat = Outlook.OlBodyFormat.olFormatRichText)

            ' Only To is replaced. The other recipient fields of the copy are left as they were
            ' copied.
            olNewMail.To = EMailAddress
            olNewMail.Send()

        Catch ex As Exception

            ' Errors are shown and reported as False, never rethrown.
            blnSuccess = False
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

        Return blnSuccess

    End Function

End Module

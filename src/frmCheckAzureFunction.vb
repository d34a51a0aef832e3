''' <summary>
''' Looks up the licence for one e-mail address online, shows the result and saves a successful
''' result to the user's settings. The caller sets Email before showing the form, because Load
''' copies it into the read-only box and starts CheckAzureFunction. That method is an Async Sub, so
''' Load returns before the answer arrives and the result text appears later. On success it fills
''' the p-prefixed licence variables and then calls WriteUserSettings. btnOK reports DialogResult.OK
''' only when pLicenseState is Valid.
''' </summary>
Public Class frmCheckAzureFunction

    Public Property Email As String

    Private Sub frmCheckAzureFunction_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetDefaults()
        CheckAzureFunction()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' In any other state the form closes without a result being set, so a modal caller gets
        ' Cancel.
        If pLicenseState = enLicenseState.Valid Then
            Me.DialogResult = DialogResult.OK

        End If
        Me.Close()
    End Sub

    Private Sub SetDefaults()
        tboEmailAddress.Text = _Email
    End Sub

    Private Function GetEdition(EditionType As Integer) As String
        Dim strEdition As String = "Serienmail"

        ' Only edition type 1 gives the Pro name; 0 or any other value gives the basic edition.
        If EditionType = 1 Then strEdition = "SerienmailPro"

        Return strEdition
    End Function

    Private Sub WriteUserSettings()
        Dim strLicensee As String = String.Empty
        Dim strOrt As String = String.Empty

        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyEmailAddress(), _Email)
        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyLicenseCode(), GetLicenseCode())
        ' The next check date is today plus GetNextCheckInDays, so a return value of 30 means 30
        ' days from today, stored in the form GetNextCheckStringEncrypted returns.
        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyNextCheck(), clsFunctions.GetNextCheckStringEncrypted(Today.AddDays(clsFunctions.GetNextCheckInDays())))

        ' A missing name is written as an empty string, so the name from an earlier licence is
        ' overwritten.
        If Not String.IsNullOrEmpty(pLicenseeName) Then
            strLicensee = pLicenseeName
        End If

        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyLizenznehmer(), strLicensee)

        If Not String.IsNullOrEmpty(pLicenseeCity) Then
            strOrt = pLicenseeCity
        End If

        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyOrt(), strOrt)

        If pEditionType = 1 Then
            clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyEdition(), "P")
            ' For a Date, Nothing is Date.MinValue, so this is true only when a real end date was
            ' supplied.
            If pEditionValidTo > Nothing Then
                clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyEditionValidTo(), clsFunctions.GetNextCheckStringEncrypted(pEditionValidTo))
            Else
                clsFunctions.DeleteVBSetting(clsFunctions.GetRegKeyEditionValidTo())
            End If
        Else
            ' A basic licence deletes both Pro settings, so an expired Pro licence leaves no
            ' marker behind.
            clsFunctions.DeleteVBSetting(clsFunctions.GetRegKeyEdition())
            clsFunctions.DeleteVBSetting(clsFunctions.GetRegKeyEditionValidTo())
        End If

    End Sub

    Private Function GetLicenseCode() As String
        Dim clsCL As New clsCheckLicense

        Return clsCL.GenerateEmailCode(_Email.ToLower, "S".ToLower, 200.ToString, pEditionType)

    End Function

    Private Async Sub CheckAzureFunction()
        Dim objLicense As clsLicense = Nothing
        Dim strEdition As String
        Dim strMessage As String
        Dim clsCheckLicense As New clsCheckLicense
        Dim intEditionType As Integer

        Try
            objLicense = Await clsCheckLicense.GetCustomer(_Email)

            If objLicense IsNot Nothing Then
                intEditionType = objLicense.EditionType
                If intEditionType = 1 Then
                    If objLicense.EditionValidTo > Nothing Then
                        ' A Pro licence whose end date is before today is handled as the basic
                        ' edition, both for display and for the settings written.
                        If objLicense.EditionValidTo < Today Then intEditionType = 0
                    End If
                End If

                strEdition = GetEdition(intEditionType)

                ' Set only when the lookup succeeds.
                pCheckedItem = _Email
                strMessage = String.Format(My.Resources.frmCheckAzureFunctionStrings.cMessage, objLicense.CustomerName, objLicense.City, objLicense.Version, strEdition)
                pLicenseeName = objLicense.CustomerName
                pLicenseeCity = objLicense.City
                pLicenseVersion = objLicense.Version
                pIsLicenseValid = True
                pLicenseState = enLicenseState.Valid
                pEditionType = intEditionType
                pEditionValidTo = objLicense.EditionValidTo
                ' Runs last because it reads the p-prefixed values assigned just above.
                WriteUserSettings()
            Else
                If Not String.IsNullOrEmpty(clsCheckLicense.ErrorMessage) Then
                    ' The match ignores case. "Not Found" becomes the generic error text, other
                    ' service messages are shown unchanged, and no message at all also gives the
                    ' generic text.
                    If String.Compare(clsCheckLicense.ErrorMessage, "Not Found", True) = 0 Then
                        strMessage = My.Resources.frmCheckAzureFunctionStrings.cMessageError
                    Else
                        strMessage = clsCheckLicense.ErrorMessage
                    End If
                Else
                    strMessage = My.Resources.frmCheckAzureFunctionStrings.cMessageError
                End If
            End If
            tboErgebnis.Text = strMessage

        Catch ex As Exception
            ' An exception from the lookup or from writing the settings is shown as text here
            ' instead of being passed on.
            tboErgebnis.Text = ex.Message
        End Try


    End Sub

End Class

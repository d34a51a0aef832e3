Imports Serienmail.clsFunctions
Public Class frmLizenz

    ''' <summary>
    ''' Set when the licence holder shown is the demo text or no licence file exists; CheckEingaben
    ''' then refuses to save.
    ''' </summary>
    Private _IsDemoLicense As Boolean = False

    Private _Demo As String = My.Resources.frmLizenzStrings.cDemo
    Private _ErrorXmlFile As String = My.Resources.frmLizenzStrings.cErrorXmlFile

    Private _Lizenz As clsCheckLicense
    ''' <summary>
    ''' Path chosen in the open dialog; reset to Nothing at every load attempt so a cancelled dialog
    ''' leaves no stale path.
    ''' </summary>
    Private _LicenseFileLoaded As String
    ''' <summary>
    ''' Licence path captured in Load before anything repoints LicenseFileHardware, so SaveLicense
    ''' always writes back to this location even after another file was loaded.
    ''' </summary>
    Private _LicenseFile As String
    Private _ErrorHardwareInfo As String = My.Resources.frmLizenzStrings.cErrorHardwareInfo

    Private _KeyAlreadyExists As String = My.Resources.frmLizenzStrings.cKeyAlreadyExists
    Private _cEditionStandard As String = "Serienmail"
    Private Const _cEditionPro As String = "SerienmailPro"

    Private _HardwareInfo As String
    Public ReadOnly Property HardwareInfo() As String
        Get
            Return _HardwareInfo
        End Get
    End Property

    ''' <summary>
    ''' Filled only by btnOrder_Click, just before the form closes, so a caller reads it together
    ''' with NewMail after the dialog has closed.
    ''' </summary>
    Private _MacAddresses As List(Of String)
    Public ReadOnly Property MacAddresses() As List(Of String)
        Get
            Return _MacAddresses
        End Get
    End Property

    Private _NewMail As Boolean
    ''' <summary>
    ''' True only when btnOrder_Click found at least one address and closed the form, which tells
    ''' the caller to go on with a key order.
    ''' </summary>
    Public ReadOnly Property NewMail() As Boolean
        Get
            Return _NewMail
        End Get
    End Property

    ''' <summary>
    ''' Returns True on every path; errors are only shown to the user.
    ''' </summary>
    Private Function CheckLicense() As Boolean

        Dim rvb As Boolean = True

        Try

            ' Check boxes start from the global state; the branch below may override the demo box
            ' but leaves the valid box as set here.
            If pLicenseState = enLicenseState.Valid Then
                chkGueltig.Checked = True
                chkDemo.Checked = False
            Else
                chkGueltig.Checked = False
                chkDemo.Checked = True
            End If

            With _Lizenz
                ' Read here so the HardwareInfo property holds a value once the form has loaded.
                _HardwareInfo = .GetHardwareInfo()

                If Not .ExistsLicenseFileHardware() Then
                    _IsDemoLicense = True
                    chkDemo.Checked = True
                    tboLizenznehmer.Text = _Demo
                Else
                    .GetLicenseInformation2()
                    tboLizenznehmer.Text = .Licensee
                    tboOrt.Text = .City
                    tboVersion.Text = .LicenseVersion
                    ' Other edition values leave the text box as SetDefaults set it, which is why
                    ' Load calls SetDefaults first.
                    If .EditionType = 1 Then
                        tboEdition.Text = _cEditionPro
                    End If
                    tboCode.Text = .Code
                End If
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return rvb

    End Function

    ''' <summary>
    ''' Returns False only when the dialog is cancelled; otherwise it enables saving and shows the
    ''' chosen file's data.
    ''' </summary>
    Private Function GetLicenseInfofromFile() As Boolean

        Dim rvb As Boolean = True
        _LicenseFileLoaded = Nothing

        With ofdLicense
            .Title = My.Resources.frmLizenzStrings.SelectLicenseFile
            .InitialDirectory = GetFolderMyDocuments()
            .CheckFileExists = True
            .Filter = My.Resources.frmLizenzStrings.cLicenseFile & "SELVEVIK_Lizenz.xml)|SELVEVIK_Lizenz.xml"
            ' This assignment replaces the one above; the Replace turns a name such as X.xml into
            ' the pattern X*.xml, so the list offers every file whose name starts with that stem.
            .Filter = My.Resources.frmLizenzStrings.cLicenseFile & "SELVEVIK_Lizenz.xml)|" & "SELVEVIK_Lizenz.xml".Replace(".xml", "*.xml")
            If .ShowDialog = DialogResult.OK Then
                _LicenseFileLoaded = .FileName
            End If
        End With

        If Not _LicenseFileLoaded Is Nothing Then
            btnSave.Enabled = True
            CheckLicenseFromFile()
        Else
            rvb = False
        End If

        Return rvb

    End Function

    Private Sub CheckLicenseFromFile()

        Dim bolIsValid As Boolean

        Try
            With _Lizenz
                ' Repoints the shared licence object at the chosen file; SaveLicense points it
                ' back to _LicenseFile before writing.
                .LicenseFileHardware = _LicenseFileLoaded

                ' If reading yields False, bolIsValid stays False and the boxes below show invalid
                ' and demo.
                If .GetLicenseInformation2() Then
                    _IsDemoLicense = False
                    tboLizenznehmer.Text = .Licensee
                    tboOrt.Text = .City
                    tboVersion.Text = .LicenseVersion
                    tboCode.Text = .Code
                    bolIsValid = _Lizenz.IsLicenseValid(.EditionType)
                    If .EditionType = 1 Then
                        tboEdition.Text = _cEditionPro
                    Else
                        tboEdition.Text = _cEditionStandard
                    End If
                End If
            End With

            chkGueltig.Checked = bolIsValid
            chkDemo.Checked = Not bolIsValid

        Catch ex As Exception
            MessageBox.Show(_ErrorXmlFile & Environment.NewLine & ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Cancels the Validating event when the text is not a positive whole number; for example "12"
    ''' passes, while "0" or "2.5" selects the text and cancels, and empty text cancels only when
    ''' Mandatory is set.
    ''' </summary>
    Private Sub ValidateTextboxOnInteger(ByVal tbo As TextBox, ByVal e As System.ComponentModel.CancelEventArgs, ByVal Mandatory As Boolean)

        Dim int As Integer
        Dim msgNumber As String = My.Resources.frmLizenzStrings.cMessageNumber
        Dim validInput As Boolean = True

        If tbo.TextLength > 0 AndAlso IsNumeric(tbo.Text) Then
            If Not Integer.TryParse(tbo.Text, int) OrElse int <= 0 Then
                validInput = False
            End If
        ElseIf Mandatory Then
            validInput = False
        End If

        If Not validInput Then
            tbo.SelectAll()
            MessageBox.Show(msgNumber, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Collects every missing-field message into one box and focuses the first faulty field; the
    ''' key is only checked once holder, city and key are all present.
    ''' </summary>
    Private Function CheckEingaben() As Boolean

        Dim strErrorMsg As String = String.Empty
        Dim strFocus As String = String.Empty
        Dim strContainer As String = gboLizenznehmer.Name
        Dim rvb As Boolean = True

        If _IsDemoLicense Then
            strErrorMsg &= vbCrLf & My.Resources.frmLizenzStrings.IsDemoLicense
            If Len(strFocus) = 0 Then strFocus = tboLizenznehmer.Name
        Else
            If tboLizenznehmer.TextLength = 0 Then
                strErrorMsg &= vbCrLf & My.Resources.frmLizenzStrings.LicenseeMissing
                If Len(strFocus) = 0 Then strFocus = tboLizenznehmer.Name
            End If
            If tboOrt.TextLength = 0 Then
                strErrorMsg &= vbCrLf & My.Resources.frmLizenzStrings.CityMissing
                ' City and holder share the holder group box, so focus goes to the holder field.
                If Len(strFocus) = 0 Then strFocus = tboLizenznehmer.Name
            End If

            If tboCode.TextLength = 0 Then
                strErrorMsg &= vbCrLf & My.Resources.frmLizenzStrings.LicenseKeyMissing
                If Len(strFocus) = 0 Then
                    strContainer = gboLizenzcode.Name
                    strFocus = tboCode.Name
                End If
            End If

            If strErrorMsg.Length = 0 Then
                With _Lizenz
                    .Licensee = tboLizenznehmer.Text
                    .Code = tboCode.Text
                    ' Validated against the global edition type rather than the edition text box.
                    If Not _Lizenz.IsLicenseValid(pEditionType) Then
                        chkGueltig.Checked = False
                        chkDemo.Checked = True
                        strErrorMsg &= vbCrLf & My.Resources.frmLizenzStrings.LicenseKeyInvalid
                        If Len(strFocus) = 0 Then
                            strContainer = gboLizenzcode.Name
                            strFocus = tboCode.Name
                        End If
                    Else
                        chkGueltig.Checked = True
                        chkDemo.Checked = False
                    End If
                End With
            End If

        End If

        If strErrorMsg.Length > 0 Then
            rvb = False
            strErrorMsg = My.Resources.frmLizenzStrings.SaveLicense & vbCrLf & strErrorMsg
            MessageBox.Show(strErrorMsg, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Finds the field by name through its group box, so the focused controls must stay
            ' direct children of those boxes.
            Controls(strContainer).Controls(strFocus).Focus()
        End If

        Return rvb

    End Function

    ''' <summary>
    ''' Returns the result of SaveLicenseInformation2, or False when it throws.
    ''' </summary>
    Private Function SaveLicense() As Boolean

        Dim rvb As Boolean = True

        Try
            With _Lizenz
                .LicenseFileHardware = _LicenseFile

                .Licensee = tboLizenznehmer.Text
                .City = tboOrt.Text
                .ProductCode = "S"
                .LicenseVersion = tboVersion.Text
                .Code = tboCode.Text
                ' Case-insensitive match; any other edition text is saved as edition 0.
                If String.Compare(tboEdition.Text, _cEditionPro, True) = 0 Then
                    .EditionType = 1
                Else
                    .EditionType = 0
                End If
                rvb = .SaveLicenseInformation2()
            End With
        Catch ex As Exception
            rvb = False
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return rvb

    End Function

    ''' <summary>
    ''' Called only after a successful save, so the global licence state changes only when the file
    ''' was written.
    ''' </summary>
    Private Sub SetNewLicenseInformation()

        pLicenseInfo = _Lizenz.LicenseInfo
        pLicenseState = enLicenseState.Valid

    End Sub

    ''' <summary>
    ''' Renames rather than deletes; for example Lizenz.xml becomes Lizenz_Save.xml, and MoveFile
    ''' reports failure through a non-empty string.
    ''' </summary>
    Private Sub DeleteLicenseFile()

        Dim strPath As String
        Dim strError As String = Nothing
        Dim strSave As String = My.Resources.frmLizenzStrings.RenameLicenseFile

        With _Lizenz
            If .ExistsLicenseFileHardware() Then
                If AskUser(strSave) = DialogResult.Yes Then
                    ' After a file was loaded this path is the loaded file, not the one found at
                    ' startup.
                    strPath = .LicenseFileHardware
                    strSave = strPath.Replace(".xml", "_Save.xml")
                    strError = MoveFile(strPath, strSave)
                    If Not String.IsNullOrEmpty(strError) Then
                        MessageBox.Show(strError, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Else
                MessageBox.Show("Es wurde keine Lizenzdatei gefunden.", "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With

    End Sub

    Private Sub SetDefaults()

        tboEdition.Text = _cEditionStandard

    End Sub

    Private Sub frmLizenz_Load(ByVal sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Try
            ' Every other handler uses _Lizenz, so it must be created here before anything else.
            _Lizenz = New clsCheckLicense
            SetDefaults()

            _LicenseFile = _Lizenz.LicenseFileHardware
            CheckLicense()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Receives keys typed anywhere in the dialog because the form has KeyPreview set.
    ''' </summary>
    Private Sub frmBriefkopf_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        If e.KeyChar = Chr(15 + 6) Then 'Strg+U(ltimate)
            DeleteLicenseFile()
            e.Handled = True
        End If

    End Sub

    Private Sub btnLoad_Click(ByVal sender As System.Object, e As System.EventArgs) Handles btnLoad.Click
        GetLicenseInfofromFile()
    End Sub

    Private Sub btnOrder_Click(sender As Object, e As EventArgs) Handles btnOrder.Click

        ' Checks the licence object's own state, not the global pLicenseState.
        If _Lizenz.LicenseState <> 2 Then
            Try
                Dim macAddresses As List(Of String) = GetPhysicalMacAddresses()
                If macAddresses IsNot Nothing AndAlso macAddresses.Count > 0 Then
                    _NewMail = True
                    _MacAddresses = macAddresses
                    Me.Close()
                Else
                    MessageBox.Show(My.Resources.frmLizenzStrings.cErrorHardwareInfo, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show(My.Resources.frmLizenzStrings.cKeyAlreadyExists, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, e As System.EventArgs) Handles btnSave.Click

        ' Order matters: check inputs, write the file, then publish the new state and close; any
        ' failure keeps the dialog open.
        If CheckEingaben() Then
            If SaveLicense() Then
                SetNewLicenseInformation()
                Me.Close()
            End If
        End If

    End Sub

    Private Sub tboLizenznehmer_Validated(ByVal sender As System.Object, e As System.EventArgs) Handles tboLizenznehmer.Validated
        ' Exact, case-sensitive comparison with the demo text; a match disables saving.
        _IsDemoLicense = (String.Compare(tboLizenznehmer.Text, _Demo) = 0)
        btnSave.Enabled = Not _IsDemoLicense


    End Sub

    Private Sub tboLizenznehmer_Enter(ByVal sender As System.Object, e As System.EventArgs) Handles tboLizenznehmer.Enter

        ' Leaves the read-only holder name unselected with the caret at the start when the field
        ' gets focus.
        With tboLizenznehmer
            .SelectionLength = 0
            .SelectionStart = 0
        End With
    End Sub
End Class

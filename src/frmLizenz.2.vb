' Displays the program's license status, lets the user load a license file, checks the licensee
' and key against this machine, and saves the license or ends with a request for a new one. On
' load the form creates one clsCheckLicense object, shared by every handler, and remembers its
' default file path in _LicenseFile. Loading another file points that object at the chosen file.
' Saving points it back at the default path, so the loaded data is written to the default
' location. Callers read NewMail and MacAddresses after the form closes to see whether a license
' should be requested.
Imports System.ComponentModel

Public Class frmLizenz

#Region "Declarations"

    ''' <summary>
    ''' Set when no license file exists or the licensee text equals the demo text. CheckEingaben
    ''' then refuses to save.
    ''' </summary>
    Private _IsDemoLicense As Boolean = False
    Private ReadOnly _Demo As String = My.Resources.frmLizenzStrings.cDemo
    Private ReadOnly _ErrorXmlFile As String = My.Resources.frmLizenzStrings.cErrorXmlFile
    Private ReadOnly _ErrorHardwareInfo As String = My.Resources.frmLizenzStrings.cErrorHardwareInfo
    Private ReadOnly _KeyAlreadyExists As String = My.Resources.frmLizenzStrings.cKeyAlreadyExists
    Private _Lizenz As clsCheckLicense
    ''' <summary>
    ''' Path chosen in the open dialog. It is reset to Nothing before each dialog, so Nothing means
    ''' the user cancelled.
    ''' </summary>
    Private _LicenseFileLoaded As String
    ''' <summary>
    ''' Default license file path, captured once in frmLizenz_Load and restored by SaveLicense
    ''' before writing.
    ''' </summary>
    Private _LicenseFile As String
    Private _HardwareInfo As String
    Private _MacAddresses As List(Of String)
    ''' <summary>
    ''' True only when btnOrder_Click found at least one physical MAC address and closed the form.
    ''' MacAddresses is filled at the same moment.
    ''' </summary>
    Private _NewMail As Boolean

#End Region

#Region "Properties"

    Public ReadOnly Property HardwareInfo As String
        Get
            Return _HardwareInfo
        End Get
    End Property

    Public ReadOnly Property MacAddresses As List(Of String)
        Get
            Return _MacAddresses
        End Get
    End Property

    Public ReadOnly Property NewMail As Boolean
        Get
            Return _NewMail
        End Get
    End Property

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Sets both check boxes from the global license state first, then fills the text boxes from
    ''' the default license file. If no file exists, the licensee field shows the demo text and demo
    ''' mode is on. Exceptions are only shown in a message, and the function returns True on every
    ''' path.
    ''' </summary>
    Private Function CheckLicense() As Boolean
        Dim bReturnValue As Boolean = True

        Try

            If pLicenseState = enLicenseState.Valid Then
                chkGueltig.Checked = True
                chkDemo.Checked = False
            Else
                chkGueltig.Checked = False
                chkDemo.Checked = True
            End If

            With _Lizenz

                ' Read before the file check, so HardwareInfo is filled even when no license file
                ' exists.
                _HardwareInfo = .GetHardwareInfo

                'prüfen, ob Datei vorhanden
                If Not .ExistsLicenseFile() Then
                    _IsDemoLicense = True
                    chkDemo.Checked = True

                    tboLizenznehmer.Text = _Demo
                Else
                    'Lizenz lesen
                    .GetLicenseInformation2()

                    tboLizenznehmer.Text = .Licensee
                    tboOrt.Text = .City
                    tboVersion.Text = .LicenseVersion
                    tboCode.Text = .Code

                End If

            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return bReturnValue
    End Function

    Private Function GetLicenseInfofromFile() As Boolean
        Dim bReturnValue As Boolean = True

        _LicenseFileLoaded = Nothing

        With ofdLicense
            .Title = My.Resources.frmLizenzStrings.SelectLicenseFile
            .InitialDirectory = clsFunctions.GetFolderMyDocuments
            .CheckFileExists = True
            .Filter = My.Resources.frmLizenzStrings.cLicenseFile &
                      "SELVEVIK_Lizenz.xml)|SELVEVIK_Lizenz.xml"
            ' This assignment overrides the one above. The replace turns the file name into a
            ' wildcard pattern with "*" before ".xml", so renamed copies such as those made by
            ' DeleteLicenseFile with "_Save.xml" also appear in the dialog.
            .Filter = My.Resources.frmLizenzStrings.cLicenseFile & "SELVEVIK_Lizenz.xml)|" & "SELVEVIK_Lizenz.xml".Replace(".xml", "*.xml")
            If .ShowDialog = DialogResult.OK Then
                _LicenseFileLoaded = .FileName
            End If
        End With

        ' Save becomes possible only after a file was picked. A cancelled dialog returns False and
        ' leaves the fields unchanged.
        If _LicenseFileLoaded IsNot Nothing Then
            btnSave.Enabled = True
            CheckLicenseFromFile()
        Else
            bReturnValue = False
        End If

        Return bReturnValue
    End Function

    ''' <summary>
    ''' Points the shared license object at the picked file, reads it, and shows its data.
    ''' bLicenseIsValid keeps its default of False when reading fails, so the check boxes then show
    ''' demo. An exception in reading is reported together with the XML error text.
    ''' </summary>
    Private Sub CheckLicenseFromFile()
        Dim bLicenseIsValid As Boolean

        Try

            With _Lizenz
                .LicenseFile = _LicenseFileLoaded
                If .GetLicenseInformation2() Then
                    _IsDemoLicense = False
                    tboLizenznehmer.Text = .Licensee
                    tboOrt.Text = .City
                    tboVersion.Text = .LicenseVersion
                    tboCode.Text = .Code
                    bLicenseIsValid = _Lizenz.IsLicenseValid
                End If
            End With

            chkGueltig.Checked = bLicenseIsValid
            chkDemo.Checked = Not bLicenseIsValid

        Catch ex As Exception
            MessageBox.Show(_ErrorXmlFile & Environment.NewLine & ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A value is accepted only if it is empty and Mandatory is False, or if it parses as an
    ''' Integer greater than zero. For example, "0" and "1.5" are rejected. "abc" is also rejected
    ''' when Mandatory is True, but it passes when Mandatory is False because IsNumeric fails and no
    ''' error is set. Setting e.Cancel keeps the focus in the box.
    ''' </summary>
    Private Sub ValidateTextboxOnInteger(tbo As TextBox, e As CancelEventArgs, Mandatory As Boolean)
        Dim ErrorText As String = My.Resources.frmLizenzStrings.cMessageNumber
        Dim nResult As Integer
        Dim bIsValid As Boolean = True

        If tbo.TextLength > 0 AndAlso IsNumeric(tbo.Text) Then
            If Not Integer.TryParse(tbo.Text, nResult) OrElse nResult <= 0 Then
                bIsValid = False
            End If
        ElseIf Mandatory Then
            bIsValid = False
        End If

        If Not bIsValid Then
            tbo.SelectAll()
            MessageBox.Show(ErrorText, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Gathers every error into one message, and remembers only the first failing field for focus.
    ''' The field lookup assumes each group box is a direct child of the form and each text box a
    ''' direct child of its group box. GroupName starts as the licensee group and switches to the
    ''' code group only when the code field is the first to fail.
    ''' </summary>
    Private Function CheckEingaben() As Boolean
        Dim ErrorText As String = String.Empty
        Dim FieldName As String = String.Empty
        Dim GroupName As String = gboLizenznehmer.Name
        Dim bEingabenOK As Boolean = True

        If _IsDemoLicense Then
            ErrorText &= vbCrLf & My.Resources.frmLizenzStrings.IsDemoLicense
            If Len(FieldName) = 0 Then FieldName = tboLizenznehmer.Name
        Else
            'Lizenznehmer
            If tboLizenznehmer.TextLength = 0 Then
                ErrorText &= vbCrLf & My.Resources.frmLizenzStrings.LicenseeMissing
                If Len(FieldName) = 0 Then FieldName = tboLizenznehmer.Name
            End If

            'Ort
            If tboOrt.TextLength = 0 Then
                ErrorText &= vbCrLf & My.Resources.frmLizenzStrings.CityMissing
                If Len(FieldName) = 0 Then FieldName = tboOrt.Name
            End If

            'Code
            If tboCode.TextLength = 0 Then
                ErrorText &= vbCrLf & My.Resources.frmLizenzStrings.LicenseKeyMissing
                If Len(FieldName) = 0 Then
                    GroupName = gboLizenzcode.Name
                    FieldName = tboCode.Name
                End If
            End If

            ' The key is checked against the hardware only when all three fields are filled. This
            ' call writes the typed licensee and code into the shared object before IsLicenseValid
            ' runs.
            If ErrorText.Length = 0 Then
                'Lizenzschlüssel muss aus Lizenznehmer und Hardwarekomponenten erstellt worden sein
                With _Lizenz
                    .Licensee = tboLizenznehmer.Text
                    .Code = tboCode.Text
                    If Not _Lizenz.IsLicenseValid Then
                        chkGueltig.Checked = False
                        chkDemo.Checked = True
                        ErrorText &= vbCrLf & My.Resources.frmLizenzStrings.LicenseKeyInvalid
                        If Len(FieldName) = 0 Then
                            GroupName = gboLizenzcode.Name
                            FieldName = tboCode.Name
                        End If
                    Else
                        chkGueltig.Checked = True
                        chkDemo.Checked = False
                    End If
                End With
            End If
        End If

        If ErrorText.Length > 0 Then
            bEingabenOK = False
            ErrorText = My.Resources.frmLizenzStrings.SaveLicense & vbCrLf & ErrorText
            MessageBox.Show(ErrorText, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Controls.Item(GroupName).Controls.Item(FieldName).Focus()
        End If

        Return bEingabenOK

    End Function

    ''' <summary>
    ''' Restores the default file path first, so a license loaded from elsewhere is stored at the
    ''' default location. It returns the result of SaveLicenseInformation2, or False when an
    ''' exception occurs.
    ''' </summary>
    Private Function SaveLicense() As Boolean
        Dim bReturnvalue As Boolean = True

        Try
            With _Lizenz
                .LicenseFile = _LicenseFile
                .Licensee = tboLizenznehmer.Text
                .City = tboOrt.Text
                .ProductCode = "S"
                .LicenseVersion = tboVersion.Text
                .Code = tboCode.Text

                bReturnvalue = .SaveLicenseInformation2
            End With

        Catch ex As Exception
            bReturnvalue = False
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return bReturnvalue
    End Function

    ''' <summary>
    ''' Called only after validation and saving both succeeded. It publishes the new info and marks
    ''' the license as valid.
    ''' </summary>
    Private Sub SetNewLicenseInformation()
        pLicenseInfo = _Lizenz.LicenseInfo
        pLicenseState = enLicenseState.Valid
    End Sub

    ''' <summary>
    ''' Renames the current license file after the user confirms, instead of deleting it. An error
    ''' text returned by MoveFile is shown. An empty return means the move succeeded.
    ''' </summary>
    Private Sub DeleteLicenseFile()

        Const newFileExtension = "_Save.xml"

        Dim sReturn As String = Nothing
        Dim sNewFilename As String

        Dim sQuestion As String = My.Resources.frmLizenzStrings.RenameLicenseFile

        With _Lizenz

            'Meldung, ob Datei umbenannt werden soll
            If .ExistsLicenseFile Then

                If clsFunctions.AskUser(sQuestion) = DialogResult.Yes Then
                    Dim sOldFilename As String = .LicenseFile
                    ' Replace acts on every ".xml" in the path. For example, "C:\d\a.xml" becomes
                    ' "C:\d\a_Save.xml".
                    sNewFilename = sOldFilename.Replace(".xml", newFileExtension)
                    sReturn = clsFunctions.MoveFile(sOldFilename, sNewFilename)

                    If Not String.IsNullOrEmpty(sReturn) Then
                        MessageBox.Show(sReturn, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If

            Else
                MessageBox.Show("Es wurde keine Lizenzdatei gefunden.", "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With
    End Sub

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' The license object must exist before CheckLicense runs. Every other handler uses _Lizenz, so
    ''' a failure here leaves it Nothing.
    ''' </summary>
    Private Sub frmLizenz_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            _Lizenz = New clsCheckLicense()
            _LicenseFile = _Lizenz.LicenseFile

            CheckLicense()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub frmBriefkopf_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' The key press that yields character code 21 triggers the rename. Handled stops the
        ' character from reaching the focused control.
        If e.KeyChar = ChrW(21) Then
            DeleteLicenseFile()
            e.Handled = True
        End If

    End Sub

#End Region

#Region "Control Events"


#Region "Button Events"

    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        GetLicenseInfofromFile()
    End Sub

    Private Sub btnOrder_Click(sender As Object, e As EventArgs) Handles btnOrder.Click
        ' A request is offered only when the license object's state is not valid. Otherwise the
        ' user is told that a key already exists.
        If _Lizenz.LicenseState <> enLicenseState.Valid Then
            Try
                Dim strHardwareInfo As List(Of String) = clsFunctions.GetPhysicalMacAddresses()
                If strHardwareInfo IsNot Nothing AndAlso strHardwareInfo.Count > 0 Then
                    _NewMail = True
                    _MacAddresses = strHardwareInfo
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

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Validation runs before saving, and the form closes only when both succeed. A failed save
        ' leaves the form open with the entered data.
        If CheckEingaben() Then
            If SaveLicense() Then
                'neue Lizenzinformation merken
                SetNewLicenseInformation()
                Me.Close()
            End If
        End If
    End Sub

#End Region

#Region "Textbox Events"

    Private Sub tboLizenznehmer_Validated(sender As Object, e As EventArgs) Handles tboLizenznehmer.Validated
        ' The comparison is case-sensitive, so only the exact demo text keeps demo mode on and
        ' Save disabled.
        _IsDemoLicense = String.Compare(tboLizenznehmer.Text, _Demo) = 0
        btnSave.Enabled = Not _IsDemoLicense
    End Sub

    Private Sub tboLizenznehmer_Enter(sender As Object, e As EventArgs) Handles tboLizenznehmer.Enter
        With tboLizenznehmer
            ' Clears any selection and puts the caret at the start, so entering the field does not
            ' select the whole name.
            .SelectionLength = 0
            .SelectionStart = 0
        End With
    End Sub

#End Region

#End Region
End Class

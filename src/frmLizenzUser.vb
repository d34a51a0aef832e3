Imports Serienmail.clsFunctions
Imports System.ComponentModel

Public Class frmLizenzUser

#Region "   C O N S T A N T S "

    ''' <summary>
    ''' Not a Const like the other names, but nothing in this class assigns it again. It is the
    ''' edition text shown whenever a licence is not the Pro edition (EditionType other than 1).
    ''' </summary>
    Private _cEditionStandard As String = "Serienmail"
    Private Const _cEditionPro As String = "SerienmailPro"
    ''' <summary>
    ''' Caption placed in lblCode when the licence is bound to a hardware code, so the reader knows
    ''' what tboCode holds.
    ''' </summary>
    Private Const _cHardwareCode As String = "Hardwarecode"
    Private Const _cSid As String = "SID"

#End Region

#Region "   M E M B E R"

    Private _IsDemoLicense As Boolean = False
    ''' <summary>
    ''' Localised demo text. It is written into tboLizenznehmer for an unlicensed state, and
    ''' tboLizenznehmer_Validated compares against it to recognise that state again.
    ''' </summary>
    Private _Demo As String = My.Resources.frmLizenzUserStrings.cDemo

    ''' <summary>
    ''' Licence checker for the file the user loaded. CheckLicenseFromFile replaces it with a new
    ''' instance on every load. btnSave_Click and CopyLicenseFile read it afterwards, so they depend
    ''' on a load having happened first.
    ''' </summary>
    Private _Lizenz As clsCheckLicense
    ''' <summary>
    ''' Full path chosen in the open-file dialog. It is Nothing when the dialog was cancelled. Every
    ''' later file step checks or uses this value.
    ''' </summary>
    Private _LicenseFilenameLoaded As String
    Private _LicenseFilenameEmail As String

    Private _ErrorHardwareInfo As String = My.Resources.frmLizenzUserStrings.cErrorHardwareInfo
    Private _ErrorMissingEmailAddress As String = My.Resources.frmLizenzUserStrings.cErrorMissingEmailAddress
    Private _ErrorLicenseCodeEmail As String = My.Resources.frmLizenzUserStrings.cErrorLicenseCodeEmail
    Private _ErrorUnknownLicenseFile As String = My.Resources.frmLizenzUserStrings.cErrorUnknownLicenseFile
    Private _ErrorUnknownEmailAddress As String = My.Resources.frmLizenzUserStrings.cErrorUnknownEmailAddress
    Private _MessageEmailAddressAlreadyRegistered As String = My.Resources.frmLizenzUserStrings.MessageEmailAddressAlreadyRegistered
    Private _ErrorMissingLicenseFile As String = My.Resources.frmLizenzUserStrings.cErrorMissingLicenseFile
    Private _ErrorIdenticalLicenseFile As String = My.Resources.frmLizenzUserStrings.cErrorIdenticalLicenseFile
    Private _ErrorAccessLicenseDatabase As String = My.Resources.frmLizenzUserStrings.ErrorAccessLicenseDatabase
    Private _KeyAlreadyExists As String = My.Resources.frmLizenzUserStrings.cKeyAlreadyExists

    ''' <summary>
    ''' Validation message from the last load. It is reset to Nothing at the start of each load and
    ''' shown by btnLoadFromFile_Click when set.
    ''' </summary>
    Private _ErrorLicenseFile As String
    Private _CaptionLicenseFile As String = My.Resources.frmLizenzUserStrings.CaptionLicenseFile
    Private _cEmailAddress As String = My.Resources.frmLizenzUserStrings.cEmailAddress
    ''' <summary>
    ''' True only after an email-bound licence file was loaded. It picks the email destination in
    ''' CopyLicenseFile and is pushed into the shared state on save.
    ''' </summary>
    Private _IsLicenseBaseEmail As Boolean
    ''' <summary>
    ''' Outcome of the licence database lookup. CheckLicenseDatabase writes it and btnOrder_Click
    ''' reads it. It keeps its value between clicks, and until first set it holds the enum's first
    ''' member, UnknownEmailAddress.
    ''' </summary>
    Private _Result As LicenseCheckResult
    Private _ErrorMessage As String
    Private _LicenseeName As String
    Private _LicenseeCity As String
    Private _LicenseVersion As String

    ''' <summary>
    ''' Output flags and values for the caller, read after the dialog closes: NewMail says a licence
    ''' request should be sent. HardwareCodes, EmailAddress, EmailLicenseFile, Sid and
    ''' SelectedEditionType tell what to send.
    ''' </summary>
    Private _NewMail As Boolean
    Private _CheckHardwareLicense As Boolean
    Private _EditionType As Integer
    Private _HardwareCodes As List(Of String)
    Private _Sid As String
    Private _EmailAddress As String
    Private _EmailLicenseFile As Boolean
    Private _SelectedEditionType As Integer

#End Region

#Region "   P R O P E R T I E S"

    ''' <summary>
    ''' Must be set before the form is shown, because Load runs CheckLicense, which copies this
    ''' value into tboLizenznehmer for a valid licence.
    ''' </summary>
    Public WriteOnly Property LicenseeName() As String
        Set(ByVal value As String)
            Me._LicenseeName = value
        End Set
    End Property

    Public WriteOnly Property LicenseeCity() As String
        Set(ByVal value As String)
            Me._LicenseeCity = value
        End Set
    End Property

    ''' <summary>
    ''' Also read during Load: CheckLicense writes it into tboVersion in both the valid and the
    ''' unlicensed branch.
    ''' </summary>
    Public WriteOnly Property LicenseVersion() As String
        Set(ByVal value As String)
            Me._LicenseVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True by the hardware-code key path and by btnOrder_Click just before they close the
    ''' form. The caller reads it to decide whether a licence request follows.
    ''' </summary>
    Public ReadOnly Property NewMail() As Boolean
        Get
            Return Me._NewMail
        End Get
    End Property

    Public ReadOnly Property CheckHardwareLicense() As Boolean
        Get
            Return Me._CheckHardwareLicense
        End Get
    End Property

    ''' <summary>
    ''' The caller supplies the current edition. The value 1 is treated as the Pro edition
    ''' throughout the form. Loading an email licence file overwrites it with the file's edition.
    ''' </summary>
    Public Property EditionType() As Integer
        Set(ByVal value As Integer)
            Me._EditionType = value
        End Set
        Get
            Return Me._EditionType
        End Get
    End Property

    Public Property HardwareCodes() As List(Of String)
        Set(ByVal value As List(Of String))
            Me._HardwareCodes = value
        End Set
        Get
            Return Me._HardwareCodes
        End Get
    End Property

    Public Property Sid() As String
        Get
            Return Me._Sid
        End Get
        Set(ByVal value As String)
            Me._Sid = value
        End Set
    End Property

    Public Property EmailAddress() As String
        Set(ByVal Value As String)
            Me._EmailAddress = Value
        End Set
        Get
            Return Me._EmailAddress
        End Get
    End Property

    Public Property EmailLicenseFile() As Boolean
        Set(ByVal value As Boolean)
            Me._EmailLicenseFile = value
        End Set
        Get
            Return Me._EmailLicenseFile
        End Get
    End Property

    ''' <summary>
    ''' Edition picked in frmOrderEdition. It changes only when that dialog returns OK, so after a
    ''' cancel it keeps its earlier value.
    ''' </summary>
    Public ReadOnly Property SelectedEditionType() As Integer
        Get
            Return Me._SelectedEditionType
        End Get
    End Property

#End Region

#Region "   M E T H O D E S"

    ''' <summary>
    ''' Fills the display from the shared licence state (pLicenseState, pLicenseBase, pCheckedItem)
    ''' and the values the caller set. The result is always True, since nothing changes blnResult,
    ''' and an exception is reported in a message box instead of being passed on.
    ''' </summary>
    Private Function CheckLicense() As Boolean

        Dim blnResult As Boolean = True

        Try

            If pLicenseState = enLicenseState.Valid Then
                'aktuelle Version ist lizensiert
                Me.chkGueltig.Checked = True
                Me.chkDemo.Checked = False
                Me.tboLizenznehmer.Text = Me._LicenseeName
                Me.tboOrt.Text = Me._LicenseeCity
                ' The label follows the licence base: SID file, then hardware file. Every other
                ' base, including an email licence, is labelled as an email address.
                If pLicenseBase = enLicenseBase.SidLicenseFile Then
                    Me.lblCode.Text = _cSid
                ElseIf pLicenseBase = enLicenseBase.HardwareLicenseFile Then
                    Me.lblCode.Text = _cHardwareCode
                Else
                    Me.lblCode.Text = Me._cEmailAddress
                End If
                Me.tboCode.Text = pCheckedItem
                ' Only Pro is written here. Otherwise the standard text that SetDefaults placed in
                ' tboEdition earlier in Load stays.
                If Me.EditionType = 1 Then Me.tboEdition.Text = _cEditionPro

                Me.btnLoadFromFile.Visible = True
                Me.btnSave.Visible = True

            Else
                'aktuelle Version ist nicht lizensiert
                Me.chkGueltig.Checked = False
                Me.chkDemo.Checked = True
                ' Unlicensed: the holder box shows the demo text, and tboCode keeps the email
                ' address SetDefaults put there.
                Me.tboLizenznehmer.Text = Me._Demo

                Me.btnLoadFromFile.Visible = True
                Me.btnSave.Visible = True
            End If

            Me.tboVersion.Text = Me._LicenseVersion

        Catch exc As Exception
            MessageBox.Show(exc.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' Cancels validation of tbo unless its text parses as an Integer greater than zero. For
    ''' example "12" passes, while "0", "-3" and "3000000000" fail; the last fails because TryParse
    ''' overflows. Empty text fails only when Mandatory is True. On failure the text is selected so
    ''' the user can retype it.
    ''' </summary>
    Private Sub ValidateTextboxOnInteger(ByVal tbo As TextBox, e As CancelEventArgs, Mandatory As Boolean)

        Dim intValue As Integer

        Dim strMessage As String = My.Resources.frmLizenzUserStrings.MessageNoInteger
        Dim blnIsValid As Boolean = True

        If tbo.TextLength > 0 AndAlso IsNumeric(tbo.Text) Then

            If Not Integer.TryParse(tbo.Text, intValue) Then

                blnIsValid = False

            Else

                If intValue <= 0 Then

                    blnIsValid = False

                End If

            End If

        Else

            If Mandatory Then
                blnIsValid = False
            End If

        End If

        If Not blnIsValid Then

            tbo.SelectAll()
            MessageBox.Show(strMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            e.Cancel = True

        End If

    End Sub

    ''' <summary>
    ''' Publishes the licence that was just saved into the shared module state. Other code then sees
    ''' it as valid without a new check. Call it only after CopyLicenseFile succeeded, because it
    ''' sets pLicenseState to Valid unconditionally.
    ''' </summary>
    Private Sub SetNewLicenseInformation()

        With Me._Lizenz

            ' Lizenz-Begleittext anzeigen
            pLicenseInfo = .LicenseInfo

            pLicenseState = enLicenseState.Valid
            pLicenseeName = .Licensee
            pLicenseeCity = .City
            pLicenseVersion = .LicenseVersion
            pLicenseErrorMessage = .LicenseError
            pEditionType = .EditionType
            pCheckedItem = .CheckedItem
            pIsLicenseBaseEmail = Me._IsLicenseBaseEmail
            pIsUserLicenseFromFile = Me._IsLicenseBaseEmail
            ' The checker's LicenseBase is converted to enLicenseBase. btnSave_Click then compares
            ' the same property against EmailLicenseFile.
            pLicenseBase = CType(.LicenseBase, enLicenseBase)

        End With

    End Sub

    Private Sub OpenFormHardwareLicense()

        Dim frm As New frmLizenz

        Me.Close()

        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Online check of the current user's email address. The address comes from
    ''' clsFunctions.GetEmailAddress. Without one, the check stops with an error message and no
    ''' dialog opens.
    ''' </summary>
    Private Sub CheckAzureFunction()

        Dim strEmailAddress As String

        Dim strMessage As String

        strMessage = My.Resources.frmLizenzUserStrings.MessageNoEmail

        strEmailAddress = clsFunctions.GetEmailAddress

        If Not String.IsNullOrEmpty(strEmailAddress) Then

            Dim frm As New frmCheckAzureFunction

            frm.Email = strEmailAddress

            ' On OK the display is refreshed from the shared licence state (pLicenseeName,
            ' pLicenseVersion, pEditionType), not from any property of frm.
            If frm.ShowDialog() = DialogResult.OK Then

                Me.chkGueltig.Checked = True
                Me.chkDemo.Checked = False
                Me.tboLizenznehmer.Text = pLicenseeName
                Me.tboOrt.Text = pLicenseeCity
                Me.tboVersion.Text = pLicenseVersion

                If pEditionType = 1 Then
                    Me.tboEdition.Text = _cEditionPro
                Else
                    Me.tboEdition.Text = _cEditionStandard
                End If

            End If

            frm.Dispose()

        Else

            MessageBox.Show(strMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub

    ''' <summary>
    ''' Returns the chosen path, or Nothing if the user cancels. CheckFileExists makes the dialog
    ''' itself reject paths that do not exist.
    ''' </summary>
    Private Function GetLicenseInfofromFile() As String

        Dim strResult As String = Nothing

        With Me.ofdLicense
            .Title = My.Resources.frmLizenzStrings.SelectLicenseFile
            .InitialDirectory = GetFolderMyDocuments()
            .CheckFileExists = True
            .Filter = My.Resources.frmLizenzStrings.cLicenseFile & "SELVEVIK_Lizenz_Email.xml)|" & "SELVEVIK_Lizenz_Email.xml".Replace(".xml", "*.xml")
            .Filter = My.Resources.frmLizenzStrings.cLicenseFile & "SELVEVIK_Lizenz.xml)|" & "SELVEVIK_Lizenz.xml".Replace(".xml", "*.xml")

            If .ShowDialog() = DialogResult.OK Then
                strResult = .FileName
            End If

        End With

        Return strResult

    End Function

    ''' <summary>
    ''' Loads the chosen file into a new clsCheckLicense and shows its contents. The branch depends
    ''' on the kind of file, judged from its name by GetLicenseBaseType. The final check-box and
    ''' Save-button state is set after the Select, from blnFileIsValid. If the checker cannot read
    ''' the file, blnFileIsValid stays False, so the form shows demo and disables Save.
    ''' </summary>
    Private Sub CheckLicenseFromFile()

        Dim blnFileIsValid As Boolean

        'stelle sicher, dass Object neu instanziiert wird
        'Wenn kurz nach einem Download die Lizenz geprüft werden soll,
        'wird das existierende Object ggf. abgebaut, solange der vorige
        'Download noch im Hintergrund ausgeführt wird.

        Me._Lizenz = New clsCheckLicense

        ' Cleared before the check so that a message from an earlier load is not shown again for
        ' this file.
        Me._ErrorLicenseFile = Nothing

        Try
            With Me._Lizenz

                Select Case GetLicenseBaseType()

                    Case enLicenseBaseType.Hardwarecode

                        ' The hardware path reads the file with GetLicenseInformation2 and then
                        ' validates against the edition stored in the file itself.
                        .LicenseFileHardware = Me._LicenseFilenameLoaded
                        ' Lizenzdaten abrufen
                        If .GetLicenseInformation2() Then

                            Me._IsDemoLicense = False

                            ' Anzeige aktualisieren
                            Me.tboLizenznehmer.Text = .Licensee
                            Me.tboOrt.Text = .City
                            Me.tboVersion.Text = .LicenseVersion
                            Me.lblCode.Text = _cHardwareCode

                            ' Prüfen, ob die Lizenz gültig ist
                            blnFileIsValid = .IsLicenseValid(.EditionType)

                            Me.tboCode.Text = .CheckedItem

                            If .EditionType = 1 Then
                                Me.tboEdition.Text = _cEditionPro
                            Else
                                Me.tboEdition.Text = _cEditionStandard
                            End If

                            If Not blnFileIsValid Then
                                Me._ErrorLicenseFile = .ErrorMessage
                            End If

                            Me._IsLicenseBaseEmail = False

                        End If

                    Case enLicenseBaseType.Email

                        ' The email path validates before the display is filled. It also copies
                        ' the file's edition into _EditionType, which the EditionType property
                        ' then returns.
                        .LicenseFileEmail = Me._LicenseFilenameLoaded

                        If .GetLicenseEmailInformation Then

                            ' Prüfen, ob die Lizenz gültig ist
                            blnFileIsValid = .IsLicenseEmailValid(.EditionType)

                            ' Anzeige aktualisieren
                            Me.tboLizenznehmer.Text = .Licensee
                            Me.tboOrt.Text = .City
                            Me.tboVersion.Text = .LicenseVersion
                            Me.lblCode.Text = Me._cEmailAddress
                            Me.tboCode.Text = .CheckedItem

                            Me._EditionType = .EditionType

                            If .EditionType = 1 Then
                                Me.tboEdition.Text = _cEditionPro
                            Else
                                Me.tboEdition.Text = _cEditionStandard
                            End If

                            Me._IsLicenseBaseEmail = True

                            If Not blnFileIsValid Then
                                Me._ErrorLicenseFile = .ErrorMessage
                            End If

                        End If

                    Case Else

                        'kontrolliere, ob Sid aus Lizenzdatei bereits vorhanden

                        .LicenseFileSid = Me._LicenseFilenameLoaded

                        ' The shared flags are set before the file is even read. They stay changed
                        ' even if GetLicenseSidInformation returns False.
                        pIsLicenseBaseEmail = False
                        pIsLicenseBaseSid = True

                        If Me._Lizenz.GetLicenseSidInformation Then

                            Me.tboLizenznehmer.Text = .Licensee
                            Me.tboOrt.Text = .City
                            Me.lblCode.Text = _cSid

                            blnFileIsValid = Me._Lizenz.IsLicenseSidValid

                            Me._IsDemoLicense = Not blnFileIsValid

                            Me.tboCode.Text = .CheckedItem

                            If .EditionType = 1 Then
                                Me.tboEdition.Text = _cEditionPro
                            Else
                                Me.tboEdition.Text = _cEditionStandard
                            End If

                            ' Save is enabled here, but the statement after the Select sets
                            ' Enabled again from blnFileIsValid, and that later value is the one
                            ' that lasts.
                            Me.btnSave.Enabled = True

                            If Not blnFileIsValid Then
                                Me._ErrorLicenseFile = .ErrorMessage
                            End If

                        End If

                End Select

            End With

            Me.chkGueltig.Checked = blnFileIsValid
            Me.chkDemo.Checked = Not blnFileIsValid
            Me.btnSave.Enabled = blnFileIsValid

        Catch exc As Exception
            ' Any exception during loading marks the shared licence state as not valid. The catch
            ' leaves the form's check boxes as they were.
            pLicenseState = enLicenseState.NotValid
            MessageBox.Show(exc.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Classifies the loaded file by its name without the folder. "Email" is tested first, so
    ''' "Lizenz_Email_Sid.xml" counts as Email, "Lizenz_Sid.xml" as Sid, and any other name as
    ''' hardware code. The search is case-sensitive, so "lizenz_email.xml" falls through to hardware
    ''' code.
    ''' </summary>
    Private Function GetLicenseBaseType() As enLicenseBaseType

        Dim strFilename As String

        strFilename = clsFunctions.GetFileNameWithoutDirectory(_LicenseFilenameLoaded)

        If strFilename.IndexOf("Email", StringComparison.InvariantCulture) >= 0 Then
            GetLicenseBaseType = enLicenseBaseType.Email
        ElseIf strFilename.IndexOf("Sid", StringComparison.InvariantCulture) >= 0 Then
            GetLicenseBaseType = enLicenseBaseType.Sid
        Else
            GetLicenseBaseType = enLicenseBaseType.Hardwarecode
        End If

    End Function

    ''' <summary>
    ''' Same "Email" name test as GetLicenseBaseType, as a Boolean.
    ''' </summary>
    Private Function CheckLicenseBaseEmail() As Boolean

        Dim strFilename As String

        CheckLicenseBaseEmail = False

        strFilename = clsFunctions.GetFileNameWithoutDirectory(_LicenseFilenameLoaded)

        If strFilename.IndexOf("Email", StringComparison.InvariantCulture) >= 0 Then
            CheckLicenseBaseEmail = True
        End If

    End Function

    ''' <summary>
    ''' Shows the shared licensee values and sets the check boxes and Save button from
    ''' IsLicenseValid. The edition text follows _EditionType: 1 shows the Pro text, anything else
    ''' the standard text.
    ''' </summary>
    Private Sub UpdateFormControlValues(ByVal IsLicenseValid As Boolean)

        Me.btnSave.Enabled = IsLicenseValid

        Me.tboLizenznehmer.Text = pLicenseeName
        Me.tboOrt.Text = pLicenseeCity
        Me.tboVersion.Text = pLicenseVersion

        If Me._EditionType = 1 Then
            Me.tboEdition.Text = _cEditionPro
        Else
            Me.tboEdition.Text = _cEditionStandard
        End If

        Me.chkGueltig.Checked = IsLicenseValid
        Me.chkDemo.Checked = Not IsLicenseValid

    End Sub

    ''' <summary>
    ''' Precondition check for saving. A file must have been loaded, it must still exist, and it
    ''' must not be the configured email licence file itself. Each failure shows its own message and
    ''' returns False.
    ''' </summary>
    Private Function CheckBeforeCopyLicenseFile() As Boolean

        Dim strMessage As String = Nothing

        If Not String.IsNullOrEmpty(Me._LicenseFilenameLoaded) Then
            'Lizenzdatei wurde erfolgreich geladen 
            If clsFunctions.FileExists(Me._LicenseFilenameLoaded) Then
                'Lizenzdatei ist nicht identisch mit Dateiname aus den Einstellungen
                Me._LicenseFilenameEmail = GetLicenseFilenameEmail()

                ' The case-insensitive comparison treats "C:\A\Lizenz.xml" and "c:\a\LIZENZ.XML"
                ' as the same file.
                If String.Compare(Me._LicenseFilenameLoaded, Me._LicenseFilenameEmail, True) <> 0 Then
                    'Lizenzdatei existiert
                    Return True
                Else
                    strMessage = Me._ErrorIdenticalLicenseFile
                End If
            Else
                'Lizenzdatei existiert nicht
                strMessage = String.Format(Me._ErrorMissingLicenseFile, Me._LicenseFilenameLoaded)
            End If
        Else
            'Lizenzdateiname ist unbekannt
            strMessage = Me._ErrorUnknownLicenseFile
        End If

        If Not String.IsNullOrEmpty(strMessage) Then
            MessageBox.Show(strMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return False

    End Function

    ''' <summary>
    ''' A new checker supplies its LicenseFileEmail, which serves as the configured target path for
    ''' email licences.
    ''' </summary>
    Private Function GetLicenseFilenameEmail() As String

        Dim objLicense As New clsCheckLicense

        Return objLicense.LicenseFileEmail

    End Function

    ''' <summary>
    ''' Copies the loaded file to the path where a checker expects its kind of licence: email, then
    ''' SID, then hardware. A non-empty loaded name means CheckLicenseFromFile has run, so _Lizenz
    ''' is set when it is read here. Returns False when the copy throws or when source and
    ''' destination are the same file.
    ''' </summary>
    Private Function CopyLicenseFile() As Boolean

        Dim strDestinationFile As String
        Dim objLicense As New clsCheckLicense

        Dim strMessage As String = Nothing
        Dim blnResult As Boolean = True

        Dim strMessageIdenticalFiles As String = My.Resources.frmLizenzUserStrings.MessageIdenticalFiles

        If Me._IsLicenseBaseEmail Then
            strDestinationFile = objLicense.LicenseFileEmail
        ElseIf Me._Lizenz.IsLicenseBaseSid Then
            strDestinationFile = objLicense.LicenseFileSid
        Else
            strDestinationFile = objLicense.LicenseFileHardware
        End If

        ' Copying a file onto itself is refused and reported through strMessage below, instead of
        ' calling CopyFile.
        If String.Compare(Me._LicenseFilenameLoaded, strDestinationFile, True) <> 0 Then
            'Quell- und Zieldatei sind unterschiedlich   
            Try
                CopyFile(Me._LicenseFilenameLoaded, strDestinationFile)
            Catch exc As Exception
                blnResult = False
                MessageBox.Show(exc.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            'Quell- und Zieldatei sind identisch       
            strMessage = strMessageIdenticalFiles
        End If

        If Not String.IsNullOrEmpty(strMessage) Then
            'Fehler beim Verschieben der Lizenzdatei
            blnResult = False
            MessageBox.Show(strMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return blnResult

    End Function

    ''' <summary>
    ''' Moves the installed hardware licence aside after the user confirms. For example
    ''' "...\Lizenz.xml" becomes "...\Lizenz_Save.xml". Only the hardware file is checked here;
    ''' email and SID files are left as they are.
    ''' </summary>
    Private Sub RenameLicenseFile()

        Dim strSourceFile As String
        Dim strDestinationFile As String

        Dim strError As String = Nothing
        Dim strMessage As String = My.Resources.frmLizenzUserStrings.RenameLicenseFile

        ' A checker is created on demand because this can be reached by key press before any file
        ' was loaded.
        If Me._Lizenz Is Nothing Then
            Me._Lizenz = New clsCheckLicense
        End If

        Dim objLicense As clsCheckLicense = Me._Lizenz

        With objLicense

            'Hardwarecode
            If Me._Lizenz.ExistsLicenseFileHardware Then

                'selektierte Lizenz ist aktuell

                If clsFunctions.AskUser(strMessage) = DialogResult.Yes Then

                    strSourceFile = objLicense.LicenseFileHardware
                    strDestinationFile = strSourceFile.Replace(".xml", "_Save.xml")

                    'Lizenzdatei umbenennen                                                 
                    strError = MoveFile(strSourceFile, strDestinationFile)

                    ' MoveFile reports problems through its return value instead of throwing. A
                    ' non-empty string means the move failed.
                    If Not String.IsNullOrEmpty(strError) Then
                        MessageBox.Show(strError, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                End If

            Else

                MessageBox.Show("Es wurde keine Lizenzdatei gefunden.", "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Reached through the Ctrl+F key path. CheckLicense already makes both buttons visible on
    ''' every Load.
    ''' </summary>
    Private Sub ShowFileButtons()

        Me.btnLoadFromFile.Visible = True
        Me.btnSave.Visible = True

    End Sub

    ''' <summary>
    ''' Runs before CheckLicense in Load. Values set here, the standard edition text and the user's
    ''' email address in tboCode, stay visible unless CheckLicense overwrites them for a valid
    ''' licence.
    ''' </summary>
    Private Sub SetDefaults()

        Me.tboEdition.Text = _cEditionStandard

        ' The caption is extended only when the licence comes from a licence file of any of the
        ' three kinds.
        If pLicenseBase = enLicenseBase.EmailLicenseFile Or
                pLicenseBase = enLicenseBase.HardwareLicenseFile Or
                pLicenseBase = enLicenseBase.SidLicenseFile Then

            Me.Text &= " " & Me._CaptionLicenseFile

        End If

        Me.tboCode.Text = clsFunctions.GetEmailAddress

    End Sub

    ''' <summary>
    ''' Collects the machine's physical MAC addresses as hardware codes. If at least one is found,
    ''' it hands them to the caller through HardwareCodes and NewMail and closes the form. An empty
    ''' or missing list only shows a message.
    ''' </summary>
    Private Sub GetHardwarecodes()

        Dim strMessage As String
        Dim strCaption As String
        Dim intButton As MessageBoxButtons
        Dim intIcon As MessageBoxIcon

        Try

            Dim lstHardwareCodes As List(Of String) = clsFunctions.GetPhysicalMacAddresses

            If lstHardwareCodes IsNot Nothing AndAlso lstHardwareCodes.Count > 0 Then

                Me._NewMail = True
                Me._HardwareCodes = lstHardwareCodes
                Me.Close()

            Else

                strMessage = My.Resources.frmLizenzStrings.cErrorHardwareInfo
                strCaption = "Serienmail"
                intButton = MessageBoxButtons.OK
                intIcon = MessageBoxIcon.Information
                MessageBox.Show(strMessage, strCaption, intButton, intIcon)

            End If

        Catch exc As Exception
            MessageBox.Show(exc.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick the edition to order. Returns True only when frmOrderEdition ends with
    ''' OK, and only then is SelectedEditionType updated.
    ''' </summary>
    Private Function EditionIsSelected() As Boolean

        Dim blnResult As Boolean

        With New frmOrderEdition

            If .ShowDialog = DialogResult.OK Then
                blnResult = True
                Me._SelectedEditionType = .EditionType
            End If

        End With

        Return blnResult

    End Function

    ''' <summary>
    ''' Sets _Result instead of returning a value. A customer record found for the address means
    ''' AlreadyRegistered, Nothing means NotRegistered, and any exception means AccessError. Every
    ''' path assigns _Result, so btnOrder_Click never reads a value left from an earlier click after
    ''' awaiting this.
    ''' </summary>
    Private Async Function CheckLicenseDatabase(EmailAddress As String) As Task

        Dim cusLicense As clsLicense

        Try

            Dim objLicense As clsCheckLicense = New clsCheckLicense

            cusLicense = Await objLicense.GetCustomer(EmailAddress)

            If cusLicense IsNot Nothing Then

                Me._Result = LicenseCheckResult.AlreadyRegistered

            Else

                Me._Result = LicenseCheckResult.NotRegistered

            End If

        Catch exc As Exception

            Me._Result = LicenseCheckResult.AccessError

        End Try

    End Function

    ''' <summary>
    ''' UnknownEmailAddress is the first member, so it is also the value of a _Result that has not
    ''' been assigned yet.
    ''' </summary>
    Private Enum LicenseCheckResult

        UnknownEmailAddress
        AlreadyRegistered
        NotRegistered
        AccessError

    End Enum

#End Region

#Region "   E V E N T S"

    ''' <summary>
    ''' Order matters: SetDefaults fills default texts first, and CheckLicense then overwrites them
    ''' from the shared licence state. The return value of CheckLicense is not used.
    ''' </summary>
    Private Sub frmLizenzUser_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Me.SetDefaults()
            Me.CheckLicense()

        Catch exc As Exception

            MessageBox.Show(exc.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Loads and checks a file only when one was chosen. After a cancel, _ErrorLicenseFile still
    ''' holds the message from the previous load, if there was one, and it is shown again.
    ''' </summary>
    Private Sub btnLoadFromFile_Click(sender As Object, e As EventArgs) Handles btnLoadFromFile.Click

        Me._LicenseFilenameLoaded = Me.GetLicenseInfofromFile

        If Not String.IsNullOrEmpty(Me._LicenseFilenameLoaded) Then
            Me.CheckLicenseFromFile()
        End If

        If Not String.IsNullOrEmpty(Me._ErrorLicenseFile) Then
            MessageBox.Show(Me._ErrorLicenseFile, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Saving runs the precondition check first and only then copies. AndAlso keeps the copy from
    ''' running when the check fails. Shared state and user settings change only after a successful
    ''' copy.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        'Kopiere Lizenzdatei in installationsverzeichnis
        If CheckBeforeCopyLicenseFile() AndAlso CopyLicenseFile() Then

            SetNewLicenseInformation()

            With Me._Lizenz
                ' Only email-based licences write user settings. Hardware and SID files need
                ' nothing beyond the copy.
                If .LicenseBase = enLicenseBase.EmailLicenseFile Then
                    .WriteUserSettings()
                End If
            End With

            Me.Close()

        End If

    End Sub

    Private Sub btnCheck_Click(sender As Object, e As EventArgs) Handles btnCheck.Click

        Me.CheckAzureFunction()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub tboLizenznehmer_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles tboLizenznehmer.Validated
        ' Marks the licence as demo when the holder text is exactly the localised demo text; the
        ' comparison is case-sensitive.
        Me._IsDemoLicense = String.Compare(Me.tboLizenznehmer.Text, Me._Demo) = 0
    End Sub

    ''' <summary>
    ''' Removes the selection and places the caret at the start when the read-only holder box gets
    ''' focus.
    ''' </summary>
    Private Sub tboLizenznehmer_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles tboLizenznehmer.Enter
        With Me.tboLizenznehmer
            .SelectionLength = 0
            .SelectionStart = 0
        End With
    End Sub

    ''' <summary>
    ''' KeyPreview is set on the form, so these keys reach it even while a child control has focus.
    ''' The characters checked are those produced by Ctrl+H (also Backspace), Ctrl+F and Ctrl+U.
    ''' Each handled key sets e.Handled so the character goes no further.
    ''' </summary>
    Private Sub frmLizenzUser_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress

        If e.KeyChar = ChrW(8) Then
            'Hardwarecodes abrufen
            e.Handled = True

            Me.GetHardwarecodes()

            ' The edition dialog opens after the hardware-code step whether or not codes were
            ' found. The form is closed again only if an edition is picked.
            If EditionIsSelected() Then
                Me.Close()
            End If

        ElseIf e.KeyChar = ChrW(6) Then
            'Eingabe von Button "Laden ..." und "Save"
            e.Handled = True
            ShowFileButtons()
        ElseIf e.KeyChar = ChrW(21) Then
            'Lizenzdatei umbenennen
            Me.RenameLicenseFile()
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Ordering flow: look up the user's email address in the licence database, report the outcome,
    ''' then let the user pick an edition. The lookup result decides what is handed to the caller.
    ''' Because this is Async Sub, every exception is caught here so none escapes the event handler.
    ''' </summary>
    Private Async Sub btnOrder_Click(sender As Object, e As EventArgs) Handles btnOrder.Click

        Dim strEmailAddress As String
        Dim strMessage As String = Nothing

        Try

            strEmailAddress = clsFunctions.GetEmailAddress

            If Not String.IsNullOrEmpty(strEmailAddress) Then

                Await CheckLicenseDatabase(strEmailAddress)

            Else

                ' Without an email address there is nothing to look up. The result is set here
                ' explicitly so a value from an earlier click cannot leak in.
                Me._Result = LicenseCheckResult.UnknownEmailAddress
                strMessage = Me._ErrorUnknownEmailAddress

            End If

            ' NotRegistered sets no message, so ordering continues silently. UnknownEmailAddress
            ' keeps the message set above.
            Select Case Me._Result

                Case LicenseCheckResult.AlreadyRegistered
                    strMessage = Me._MessageEmailAddressAlreadyRegistered

                Case LicenseCheckResult.AccessError
                    strMessage = Me._ErrorAccessLicenseDatabase
            End Select

            If Not String.IsNullOrEmpty(strMessage) Then
                MessageBox.Show(strMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Lizenz-Code bestellen
            If EditionIsSelected() Then

                ' A successful lookup, registered or not, orders by email address. Or evaluates
                ' both sides here, which is harmless for these plain comparisons.
                If Me._Result = LicenseCheckResult.AlreadyRegistered Or Me._Result = LicenseCheckResult.NotRegistered Then

                    Me._EmailAddress = strEmailAddress
                    Me._NewMail = True

                    Me.Close()

                ElseIf Me._Result = LicenseCheckResult.AccessError Then

                    Me._EmailAddress = strEmailAddress
                    ' If the database could not be reached, EmailLicenseFile is also set, so the
                    ' caller can tell this case apart from a successful lookup.
                    Me._EmailLicenseFile = True
                    Me._NewMail = True

                    Me.Close()

                Else

                    ' Only UnknownEmailAddress reaches this branch: with no email address, the
                    ' current user's SID identifies the order instead.
                    Me._Sid = clsFunctions.GetSidCurrentUser
                    Me._NewMail = True

                    Me.Close()

                End If

            End If

        Catch exc As Exception

            MessageBox.Show(exc.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

End Class

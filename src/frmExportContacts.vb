Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Form class behind the export dialog. Its click handlers collect the dialog settings, pass them
''' to clsContacts, and send the resulting value array to clsExportExcel. State set at load (the
''' explorer, the folder identifiers, and the language and demo flags) is reused by every later
''' click.
''' </summary>
Public Class frmExportContacts

    ''' <summary>
    ''' Default salutations are read from the string resources once per form instance. SetDefaults
    ''' copies them into the text boxes with a trailing blank, which is how Reset restores them.
    ''' </summary>
    Private _cGreetingMale As String = My.Resources.frmExportContactsStrings.GreetingMale
    Private _cGreetingFemale As String = My.Resources.frmExportContactsStrings.GreetingFemale
    Private _cGreetingCommon As String = My.Resources.frmExportContactsStrings.GreetingNeutral
    Private _cRecord As String = My.Resources.frmExportContactsStrings.Record

    Private Const _cMapi As String = "MAPI"
    Private Const _cBlank As String = " "

    Private _ErrorMessage As String

    Private _olApp As Outlook.Application
    Private _expl As Outlook.Explorer
    ''' <summary>
    ''' These identify the folder to export. They are filled from the explorer's current folder at
    ''' load and on Reset, or from the folder picker. Only the EntryID reaches clsContacts; the
    ''' display name only fills the folder box.
    ''' </summary>
    Private _SelectedFolderFullName As String
    Private _SelectedFolderDisplayName As String
    Private _SelectedFolderEntryID As String

    Private _Message As String
    ''' <summary>
    ''' Both flags are copied into every clsContacts instance. The demo flag is fixed at load, while
    ''' the language flag is recomputed on each SetDefaults call.
    ''' </summary>
    Private _IsDemoVersion As Boolean
    Private _IsGermanLanguage As Boolean

    ''' <summary>
    ''' Declared WithEvents so that ContactsExported reaches _ct_ContactsExported. Only the
    ''' selection export assigns this field; the full-folder export uses a local instance.
    ''' </summary>
    Private WithEvents _ct As clsContacts

    Private Sub frmExportContacts_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim cText As String

        Try

            cText = Me.Text
            ' Both the demo state and the invalid licence state run in demo mode; any other state
            ' exports without the limit.
            If pLicenseState = enLicenseState.Demo OrElse pLicenseState = enLicenseState.NotValid Then

                _IsDemoVersion = True
                cText = cText & " - Demo-Version (max. 10 Datensätze)"

            Else

                _IsDemoVersion = False

            End If
            Me.Text = cText

            ' The explorer must be captured first, because GetCurrentFolderInformation and
            ' SetDefaults read its current folder and selection.
            _olApp = Globals.ThisAddIn.Application
            _expl = _olApp.ActiveExplorer()

            ' This order matters. The punctuation list must be filled before SetDefaults sets
            ' SelectedIndex to 0, which would throw on an empty list. SetDefaults also sets the
            ' language flag that the export captions depend on.
            Call InitializeControls()
            Call GetCurrentFolderInformation()
            Call SetDefaults()

        Catch Ex As Exception

            MessageBox.Show(Ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' Clears the previous run's output so the first WriteMessage call starts without a leading
        ' newline.
        tboMessage.Text = Nothing
        tslCounter.Text = Nothing
        ' The selection option is only enabled when the explorer had a selection at the last
        ' SetDefaults call. Otherwise the folder stored by EntryID is exported.
        If rdbSelected.Checked Then

            Call GetSelectedContacts()

        Else

            Call GetAllContacts()

        End If
        ' The record counter is only meaningful while an export runs, so it is cleared once the
        ' export returns.
        tslCounter.Text = Nothing
    End Sub

    Private Sub btnShowGreetings_Click(sender As Object, e As EventArgs) Handles btnShowGreetings.Click
        ' CheckGreetings writes its own message when a salutation is empty, so nothing more is
        ' needed here.
        If CheckGreetings() Then

            Call ShowGreetings()

        End If
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Reset rereads the explorer's current folder, discarding any folder picked with the
        ' browse button. It then restores the texts, the selection option and the punctuation
        ' mark.
        Call GetCurrentFolderInformation()
        Call SetDefaults()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnBrowseContactFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseContactFolder.Click

        Dim cNotValidFolderMessage As String
        Dim oContactFolder As Outlook.MAPIFolder = Nothing
        Dim cTemp As String
        Dim cMessageNumberItems As String = My.Resources.frmExportContactsStrings.NumberItems & _cBlank

        cNotValidFolderMessage = My.Resources.frmExportContactsStrings.MessageContactFolder
        ' PickFolder returns Nothing when the user cancels, and in that case the stored folder and
        ' the message stay as they were.
        oContactFolder = _olApp.GetNamespace(_cMapi).PickFolder()
        If Not oContactFolder Is Nothing Then

            ' Only folders whose default item type is contacts are accepted. Picking a mail
            ' folder, for example, leaves the stored folder unchanged and shows a message instead.
            If oContactFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then

                _SelectedFolderFullName = oContactFolder.FullFolderPath
                _SelectedFolderEntryID = oContactFolder.EntryID
                _SelectedFolderDisplayName = oContactFolder.Name
                tboContactFolder.Text = oContactFolder.Name
                ' A picked folder is meant to be exported as a whole, so the mode switches to all
                ' items.
                rdbAll.Checked = True
                cTemp = cMessageNumberItems & oContactFolder.Items.Count.ToString()
                tboMessage.Text = cTemp

            Else
                tboMessage.Text = cNotValidFolderMessage

            End If

        End If

    End Sub

    Private Sub InitializeControls()
        ' Runs only at load. Calling it again would append the marks a second time.
        cboPunctuationMark.Items.AddRange({",", "!"})
        cboPunctuationMark.SelectedIndex = 0
    End Sub

    Private Sub SetDefaults()
        Dim cTemp As String
        Dim cNumberSelectedItems As String = My.Resources.frmExportContactsStrings.NumberSelectedItems & _cBlank

        tboMessage.Text = Nothing
        tboContactFolder.Text = _SelectedFolderDisplayName
        tboGreetingFemale.Text = _cGreetingFemale & _cBlank
        tboGreetingMale.Text = _cGreetingMale & _cBlank
        tboGreetingCommon.Text = _cGreetingCommon & _cBlank

        ' With three items selected, for example, the message is the resource label, a blank and
        ' 3.
        cTemp = cNumberSelectedItems & _expl.Selection.Count()
        tboMessage.Text = cTemp
        ' The selection option is enabled for one or more selected items but only preselected for
        ' two or more. With exactly one item, the folder export remains the default.
        rdbSelected.Enabled = _expl.Selection.Count() > 0
        rdbSelected.Checked = _expl.Selection.Count() > 1
        cboPunctuationMark.SelectedIndex = 0

        ' Only the exact culture de-DE, compared case-insensitively, gives German captions.
        ' Cultures such as de-AT or de-CH get the English ones.
        If String.Compare(System.Threading.Thread.CurrentThread.CurrentUICulture.Name, "de-DE", True) = 0 Then

            _IsGermanLanguage = True

        Else

            _IsGermanLanguage = False

        End If

    End Sub

    Private Sub GetCurrentFolderInformation()
        Dim oExplFolder As Outlook.MAPIFolder

        ' Takes whatever folder the explorer shows at the time of the call. No item-type check is
        ' made here, unlike the browse button.
        oExplFolder = _expl.CurrentFolder
        With oExplFolder

            _SelectedFolderDisplayName = .Name
            _SelectedFolderFullName = .FullFolderPath
            _SelectedFolderEntryID = .EntryID

        End With

    End Sub

    ''' <summary>
    ''' Exports the folder identified by _SelectedFolderEntryID. clsContacts reads and formats the
    ''' contacts; this method only reports counts and hands the value array to Excel.
    ''' </summary>
    Private Sub GetAllContacts()

        Dim arrCaptions() As String
        Dim ct As clsContacts

        ' The same caption array goes to clsContacts and to the sheet, so values line up with
        ' their headings. Its length sets the column count.
        arrCaptions = GetCaptions()
        ct = New clsContacts()
        Try

            With ct

                .Captions = arrCaptions
                .IsGermanLanguage = _IsGermanLanguage
                .IsDemoVersion = _IsDemoVersion
                .Greetings = GetGreetings()
                .GreetingCompletion = GetGreetingCompletion()
                .FolderEntryID = _SelectedFolderEntryID

                ' False means clsContacts failed, and its ErrorMessage is shown. True with zero
                ' found contacts only reports that nothing was found.
                If .GetContacts() Then

                    Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberAllContacts, .ContactsCount))
                    Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberFoundContacts, .FoundContactsCount))

                    If .FoundContactsCount > 0 Then

                        ' The found count, not the folder's total count, bounds the rows written.
                        If ExportDataToExcel(arrCaptions, .Values, .FoundContactsCount) Then
                            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberExportedContacts, .ExportedContactsCount))
                            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberNotExportedContacts, .NotExportedContactsCount))
                            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberDistributionLists, .DistributionListsCount))
                        Else
                            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.MessageError, _Message))
                        End If

                    Else

                        Call WriteMessage(My.Resources.frmExportContactsStrings.MessageNoContacts)

                    End If

                Else
                    Call WriteMessage(.ErrorMessage)

                End If

            End With

        Catch Ex As Exception

            Call WriteMessage(String.Format("Error: {0}", Ex.Message))

        End Try

    End Sub

    ''' <summary>
    ''' Works like GetAllContacts, but no folder EntryID is passed. The instance is kept in _ct so
    ''' its progress events update the status strip.
    ''' </summary>
    Private Sub GetSelectedContacts()
        Dim arrCaptions() As String

        arrCaptions = GetCaptions()
        _ct = New clsContacts
        Try

            With _ct

                .Captions = arrCaptions
                .IsGermanLanguage = _IsGermanLanguage
                .Greetings = GetGreetings()
                .GreetingCompletion = GetGreetingCompletion()
                .IsDemoVersion = _IsDemoVersion

                If .GetSelectedContacts() Then

                    Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberSelectedContacts, .FoundContactsCount))

                    If .FoundContactsCount > 0 Then

                        If ExportDataToExcel(arrCaptions, .Values, .FoundContactsCount) Then
                            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberExportedContacts, .ExportedContactsCount))
                            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberNotExportedContacts, .NotExportedContactsCount))
                        Else
                            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.MessageError, _Message))
                        End If

                    Else

                        Call WriteMessage(My.Resources.frmExportContactsStrings.MessageNoContacts)

                    End If

                Else
                    Call WriteMessage(String.Format( _
                     My.Resources.frmExportContactsStrings.MessageError, .ErrorMessage))

                End If

            End With

        Catch Ex As Exception

            Call WriteMessage(String.Format(My.Resources.frmExportContactsStrings.MessageError, Ex.Message))

        End Try

    End Sub

    ''' <summary>
    ''' Both arrays must keep the same order and length, one caption per exported column. Adding a
    ''' column means adding an entry at the same position in both arrays.
    ''' </summary>
    Private Function GetCaptions() As String()
        Dim Result() As String
        Dim arrCaptionsGerman() As String = {"Anrede", "Titel", "Vorname", "Nachname", "Namenszusatz", "Firma", "Straße", "PLZ", "Ort", "Land", "E-Mail", "Anredeformel", "Telefon", "Kategorien"}
        Dim arrCaptionsEnglish() As String = {"Prefix", "Title", "FirstName", "LastName", "Suffix", "Company", "Street", "Postal Code", "City", "Country", "Email", "Salutation", "Telephone", "Categories"}

        If _IsGermanLanguage Then

            Result = arrCaptionsGerman

        Else

            Result = arrCaptionsEnglish

        End If

        Return Result

    End Function

    ''' <summary>
    ''' On any Excel failure this returns False and stores the exception text in _Message instead of
    ''' throwing. The column count is the caption count: GetUpperBound(0) is 13, so there are 14
    ''' columns in either language.
    ''' </summary>
    Private Function ExportDataToExcel(ByVal Captions() As String, ByVal Values As Object, ByVal CountRows As Integer) As Boolean

        Dim lReturn As Boolean = True
        Dim lCountColumns As Integer
        Dim oExcel As clsExportExcel

        Try

            _Message = Nothing
            lCountColumns = Captions.GetUpperBound(0) + 1
            oExcel = New clsExportExcel(True)
            ' Captions are written before being bolded, and columns are autofitted only after all
            ' values are in, so the widths cover the data.
            oExcel.WriteCaptions(Captions)
            oExcel.FormatCaptionsBold()
            oExcel.WriteValues(Values, CountRows, lCountColumns)
            oExcel.AutofitColumns()
            oExcel.ShowExcel()

        Catch Ex As Exception

            lReturn = False
            _Message = Ex.Message

        End Try

        Return lReturn

    End Function

    Private Sub WriteMessage(ByVal Message As String)
        ' A newline is added only when text already exists. For example, two calls with a and b
        ' give a, a line break, then b.
        If tboMessage.TextLength > 0 Then
            tboMessage.Text &= Environment.NewLine

        End If
        tboMessage.Text &= Message
    End Sub

    ''' <summary>
    ''' Checks the female, male and neutral boxes in that order and reports only the first empty
    ''' one. It returns True only when all three contain text, and a box holding just the default
    ''' trailing blank counts as filled.
    ''' </summary>
    Private Function CheckGreetings() As Boolean
        Dim cTemp As String = Nothing
        Dim lReturn As Boolean
        Dim cMessage As String = My.Resources.frmExportContactsStrings.MessageMissingInformation

        If tboGreetingFemale.TextLength > 0 Then

            If tboGreetingMale.TextLength > 0 Then

                If tboGreetingCommon.TextLength > 0 Then

                    lReturn = True

                Else

                    cTemp = My.Resources.frmExportContactsStrings.NeutralSaluation & Environment.NewLine

                End If

            Else

                cTemp = My.Resources.frmExportContactsStrings.MaleSaluation & Environment.NewLine

            End If

        Else

            cTemp = My.Resources.frmExportContactsStrings.FemaleSaluation & Environment.NewLine

        End If

        If Not String.IsNullOrEmpty(cTemp) Then

            ' Replaces the message box content rather than appending to it.
            tboMessage.Text = cMessage & Environment.NewLine & cTemp

        End If

        Return lReturn

    End Function

    ''' <summary>
    ''' Builds a preview from sample names in the resources, following the same rules as
    ''' GetGreetings. Trim removes the trailing blank that SetDefaults adds, and exactly one blank
    ''' is put back before the name. For example, "Dear Ms " with a comma shows "Dear Ms", a blank,
    ''' the sample last name, then the comma.
    ''' </summary>
    Private Sub ShowGreetings()

        Dim strbGreetings As New System.Text.StringBuilder
        Dim cSalutations As String = My.Resources.frmExportContactsStrings.Salutations
        Dim cFemaleLastNameTemp As String = _cBlank & My.Resources.frmExportContactsStrings.FemaleStandardLastName
        Dim cMaleLastNameTemp As String = _cBlank & My.Resources.frmExportContactsStrings.MaleStandardLastName
        Dim cFemalFirstName As String = My.Resources.frmExportContactsStrings.FemaleStandardFirstName
        Dim cMaleFirstName As String = My.Resources.frmExportContactsStrings.MaleStandardFirstName

        strbGreetings.AppendLine(cSalutations)
        ' In every mode the neutral line gets no name, as in GetGreetings.
        If rdbWithLastName.Checked Then

            strbGreetings.AppendLine(lblGreetingFemale.Text & ": " & tboGreetingFemale.Text.Trim() & cFemaleLastNameTemp & cboPunctuationMark.Text)
            strbGreetings.AppendLine(lblGreetingMale.Text & ": " & tboGreetingMale.Text.Trim() & cMaleLastNameTemp & cboPunctuationMark.Text)
            strbGreetings.AppendLine(lblGreetingCommon.Text & ": " & tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)

        ElseIf rdbWithFirstName.Checked Then

            strbGreetings.AppendLine(lblGreetingFemale.Text & ": " & tboGreetingFemale.Text.Trim() & Space(1) & cFemalFirstName & cboPunctuationMark.Text)
            strbGreetings.AppendLine(lblGreetingMale.Text & ": " & tboGreetingMale.Text.Trim() & Space(1) & cMaleFirstName & cboPunctuationMark.Text)
            strbGreetings.AppendLine(lblGreetingCommon.Text & ": " & tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)

        Else
            strbGreetings.AppendLine(lblGreetingFemale.Text & ": " & tboGreetingFemale.Text.Trim() & cboPunctuationMark.Text)
            strbGreetings.AppendLine(lblGreetingMale.Text & ": " & tboGreetingMale.Text.Trim() & cboPunctuationMark.Text)
            strbGreetings.AppendLine(lblGreetingCommon.Text & ": " & tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)

        End If
        tboMessage.Text = strbGreetings.ToString()

    End Sub

    Private Function GetGreetings() As List(Of String)

        Dim cGreeting As New List(Of String)

        ' In both name modes, a blank and % are placed between the salutation and the mark. For
        ' example, "Dear Mr " with "!" becomes "Dear Mr %!". The list order female, male, neutral
        ' is what clsContacts receives.
        If rdbWithLastName.Checked Or rdbWithFirstName.Checked Then

            cGreeting.Add(tboGreetingFemale.Text.Trim() & " %" & cboPunctuationMark.Text)
            cGreeting.Add(tboGreetingMale.Text.Trim() & " %" & cboPunctuationMark.Text)

        Else

            cGreeting.Add(tboGreetingFemale.Text.Trim() & cboPunctuationMark.Text)
            cGreeting.Add(tboGreetingMale.Text.Trim() & cboPunctuationMark.Text)

        End If
        cGreeting.Add(tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)

        Return cGreeting

    End Function

    ''' <summary>
    ''' Falls back to WithoutCompletion when neither name option is checked.
    ''' </summary>
    Private Function GetGreetingCompletion() As enGreetingCompletion
        Dim lReturn As enGreetingCompletion

        If rdbWithFirstName.Checked Then

            lReturn = enGreetingCompletion.WithFirstName

        ElseIf rdbWithLastName.Checked Then

            lReturn = enGreetingCompletion.WithLastName

        Else

            lReturn = enGreetingCompletion.WithoutCompletion

        End If
        Return lReturn
    End Function

    ''' <summary>
    ''' Raised by _ct during the selection export. DoEvents lets the status strip repaint while the
    ''' export keeps the UI thread busy.
    ''' </summary>
    Private Sub _ct_ContactsExported(Counter As Integer) Handles _ct.ContactsExported

        tslCounter.Text = _cRecord & " " & Counter.ToString()
        Application.DoEvents()

    End Sub

End Class

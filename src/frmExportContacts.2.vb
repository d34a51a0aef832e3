' Outlook add-in form that builds greeting lines from the user's settings and exports contacts to
' a new Excel sheet, either from the explorer selection or from a whole contact folder. Load
' records the demo flag, takes the active explorer, fills the punctuation list, reads the current
' folder and then sets the defaults; this order matters because the later steps read the explorer.
' Export configures a clsContacts with captions, greetings, completion mode and the demo flag, has
' it collect the contacts, and then ExportDataToExcel passes the captions and the collected values
' to clsExportExcel. The folder fields and _IsGermanLanguage are shared state: browse or reset
' sets the folder, and SetDefaults decides the caption language. Results and errors build up as
' lines in tboMessage.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Text
Imports Outlook = Microsoft.Office.Interop.Outlook
Public Class frmExportContacts

    '###################################################################################################
    ' Created:   04.02.2017
    ' Purpose:   Form to export contacts data to Excel
    '###################################################################################################
    Private _cGreetingMale As String = My.Resources.frmExportContactsStrings.GreetingMale
    ''' <summary>
    ''' Default greeting texts come from the resources; SetDefaults writes them into the text boxes
    ''' with a trailing blank.
    ''' </summary>
    Private _cGreetingFemale As String = My.Resources.frmExportContactsStrings.GreetingFemale
    Private _cGreetingCommon As String = My.Resources.frmExportContactsStrings.GreetingNeutral
    ''' <summary>
    ''' Namespace name passed to GetNamespace when opening the folder picker.
    ''' </summary>
    Private Const _cMapi As String = "MAPI"
    Private Const _cBlank As String = " "

#Region "Private Variables"
    Private _ErrorMessage As String
    Private _olApp As Outlook.Application
    Private _expl As Outlook.Explorer
    ''' <summary>
    ''' These three fields describe the folder whose contacts GetAllContacts exports; only the entry
    ''' ID is passed on.
    ''' </summary>
    Private _SelectedFolderFullName As String
    Private _SelectedFolderDisplayName As String
    Private _SelectedFolderEntryID As String
    Private _Message As String
    ''' <summary>
    ''' Set on Load from the license state and passed to clsContacts on both export paths.
    ''' </summary>
    Private _IsDemoVersion As Boolean
    ''' <summary>
    ''' Set in SetDefaults and read by GetCaptions, so it decides the header language of the Excel
    ''' sheet.
    ''' </summary>
    Private _IsGermanLanguage As Boolean
#End Region

#Region "Form Events"
    Private Sub frmExportContacts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim formText As String

            formText = MyBase.Text
            ' A demo or invalid license both count as demo; the title is changed only in that
            ' case.
            If pLicenseState = enLicenseState.Demo OrElse pLicenseState = enLicenseState.NotValid Then
                _IsDemoVersion = True
                formText = formText & " - Demo-Version (max. 10 Datensätze)"
            Else
                _IsDemoVersion = False
            End If

            MyBase.Text = formText

            ' The explorer must be stored before GetCurrentFolderInformation and SetDefaults run,
            ' because both read it.
            _olApp = Globals.ThisAddIn.Application
            _expl = _olApp.ActiveExplorer

            InitializeControls()
            GetCurrentFolderInformation()
            SetDefaults()

        Catch ex As Exception
            ' Any failure during setup is only shown; the form still opens and may lack the
            ' explorer or folder values.
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ' Clearing first makes the messages from WriteMessage start on an empty box with no
        ' leading newline.
        tboMessage.Text = Nothing

        ' The selected-items path ignores the chosen folder, and the other path ignores the
        ' selection.
        If rdbSelected.Checked Then
            GetSelectedContacts()
        Else
            GetAllContacts()
        End If
    End Sub

    Private Sub btnShowGreetings_Click(sender As Object, e As EventArgs) Handles btnShowGreetings.Click
        Dim retval As Boolean

        ' CheckGreetings already writes the error text into tboMessage, so nothing more is shown
        ' here on failure.
        retval = CheckGreetings()
        If Not retval Then Exit Sub

        ShowGreetings()
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        ' Reset reads the explorer's current folder again, which drops any folder picked with the
        ' browse button.
        GetCurrentFolderInformation()
        SetDefaults()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnBrowseContactFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseContactFolder.Click
        Dim strMsg As String = My.Resources.frmExportContactsStrings.MessageContactFolder, olFolder As Outlook.MAPIFolder = Nothing
        Dim msgNumberItems As String = My.Resources.frmExportContactsStrings.NumberItems & _cBlank

        ' PickFolder returns Nothing when the dialog is cancelled, and in that case the previous
        ' folder stays selected.
        olFolder = _olApp.GetNamespace(_cMapi).PickFolder()

        If olFolder IsNot Nothing Then
            ' Only folders whose default item type is contact are accepted; any other folder
            ' leaves the old selection and shows a message.
            If olFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then
                _SelectedFolderFullName = olFolder.FullFolderPath
                _SelectedFolderEntryID = olFolder.EntryID
                _SelectedFolderDisplayName = olFolder.Name
                tboContactFolder.Text = olFolder.Name
                ' A browsed folder is exported through the all-contacts path, which is the only
                ' path that passes the folder entry ID.
                rdbAll.Checked = True
                tboMessage.Text = msgNumberItems & olFolder.Items.Count.ToString
            Else
                tboMessage.Text = strMsg
            End If
        End If
    End Sub

#End Region

#Region "Private Functions"
    Private Sub InitializeControls()
        ' Only Load calls this, so Reset does not add the punctuation marks a second time.
        cboPunctuationMark.Items.AddRange(New Object() {",", "!"})
        cboPunctuationMark.SelectedIndex = 0
    End Sub

    Private Sub SetDefaults()
        Dim msgSelectedItems As String = My.Resources.frmExportContactsStrings.NumberSelectedItems & _cBlank

        tboMessage.Text = Nothing
        tboContactFolder.Text = _SelectedFolderDisplayName
        ' The trailing blank is dropped later by Trim. CheckGreetings tests the raw TextLength, so
        ' a box holding only that blank still passes the check.
        tboGreetingFemale.Text = _cGreetingFemale & _cBlank
        tboGreetingMale.Text = _cGreetingMale & _cBlank
        tboGreetingCommon.Text = _cGreetingCommon & _cBlank
        tboMessage.Text = msgSelectedItems & _expl.Selection.Count

        ' The option is enabled as soon as one item is selected, but it is checked only when more
        ' than one is. With exactly one item it is enabled but left unchecked.
        rdbSelected.Enabled = _expl.Selection.Count > 0
        rdbSelected.Checked = _expl.Selection.Count > 1
        cboPunctuationMark.SelectedIndex = 0

        ' The comparison ignores case but needs the exact name de-DE, so another German culture
        ' such as de-AT gets the English captions.
        If String.Compare(Threading.Thread.CurrentThread.CurrentUICulture.Name, "de-DE", True) = 0 Then
            _IsGermanLanguage = True
        Else
            _IsGermanLanguage = False
        End If
    End Sub

    Private Sub GetCurrentFolderInformation()
        Dim movFolder As Outlook.MAPIFolder

        ' The explorer's current folder is taken as it is, without checking that it holds
        ' contacts.
        movFolder = _expl.CurrentFolder
        _SelectedFolderDisplayName = movFolder.Name
        _SelectedFolderFullName = movFolder.FullFolderPath
        _SelectedFolderEntryID = movFolder.EntryID
    End Sub

    Private Sub GetAllContacts()
        ' The same caption array configures clsContacts and becomes the Excel header row, so both
        ' share the same column order.
        Dim Data() As String = GetCaptions()
        Dim objContacts As New clsContacts

        Try
            With objContacts
                .Captions = Data
                .IsGermanLanguage = _IsGermanLanguage
                .IsDemoVersion = _IsDemoVersion
                .Greetings = GetGreetings()
                .GreetingCompletion = GetGreetingCompletion()
                .FolderEntryID = _SelectedFolderEntryID

                ' When GetContacts fails, its error text is shown without the MessageError format
                ' that the selected-items path uses.
                If .GetContacts() Then
                    WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberAllContacts, .ContactsCount))
                    WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberFoundContacts, .FoundContactsCount))
                    ' Excel is started only when at least one contact was found.
                    If .FoundContactsCount > 0 Then
                        If ExportDataToExcel(Data, .Values, .FoundContactsCount) Then
                            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberExportedContacts, .ExportedContactsCount))
                            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberNotExportedContacts, .NotExportedContactsCount))
                            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberDistributionLists, .DistributionListsCount))
                        Else
                            ' _Message holds the exception text that ExportDataToExcel recorded.
                            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.MessageError, _Message))
                        End If
                    Else
                        WriteMessage(My.Resources.frmExportContactsStrings.MessageNoContacts)
                    End If
                Else
                    WriteMessage(.ErrorMessage)
                End If
            End With
        Catch ex As Exception
            WriteMessage(String.Format("Error: {0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as GetAllContacts, except that no folder entry ID is set and no distribution-list
    ''' count is reported.
    ''' </summary>
    Private Sub GetSelectedContacts()
        Dim Data() As String = GetCaptions()
        Dim objContacts As New clsContacts

        Try
            With objContacts
                .Captions = Data
                .IsGermanLanguage = _IsGermanLanguage
                .Greetings = GetGreetings()
                .GreetingCompletion = GetGreetingCompletion()
                .IsDemoVersion = _IsDemoVersion

                If .GetSelectedContacts() Then
                    WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberSelectedContacts, .FoundContactsCount))
                    If .FoundContactsCount > 0 Then
                        If ExportDataToExcel(Data, .Values, .FoundContactsCount) Then
                            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberExportedContacts, .ExportedContactsCount))
                            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.NumberNotExportedContacts, .NotExportedContactsCount))
                        Else
                            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.MessageError, _Message))
                        End If
                    Else
                        WriteMessage(My.Resources.frmExportContactsStrings.MessageNoContacts)
                    End If
                Else
                    WriteMessage(String.Format(My.Resources.frmExportContactsStrings.MessageError, .ErrorMessage))
                End If
            End With
        Catch ex As Exception
            WriteMessage(String.Format(My.Resources.frmExportContactsStrings.MessageError, ex.Message))
        End Try
    End Sub

    Private Function GetCaptions() As String()
        ' Both arrays hold eight entries in the same order. Their position sets the column each
        ' value is written to.
        Dim CaptionsDE() As String = {"Anrede", "Titel", "Vorname", "Nachname", "Firma", "Ort", "E-Mail", "Anredeformel"}
        Dim CaptionsEN() As String = {"Prefix", "Title", "FirstName", "LastName", "Company", "City", "Email", "Salutation"}
        Dim Captions() As String

        If _IsGermanLanguage Then
            Captions = CaptionsDE
        Else
            Captions = CaptionsEN
        End If

        Return Captions
    End Function

    Private Function ExportDataToExcel(ByVal Captions() As String, ByVal Values As Object, ByVal CountRows As Integer) As Boolean
        Dim countColumns As Integer
        Dim retval As Boolean = True

        Try
            ' Cleared so that a failed export never reports the message left by an earlier run.
            _Message = Nothing

            'Number of columns = number of captions
            countColumns = Captions.GetUpperBound(0) + 1

            ' Any exception from creating, writing or showing the workbook is caught below, and
            ' the method then returns False.
            Dim obj As New clsExportExcel(True)
            obj.WriteCaptions(Captions)
            obj.FormatCaptionsBold()

            ' The column count comes from the captions: upper bound 7 plus 1 gives 8 columns for
            ' each row.
            obj.WriteValues(Values, CountRows, countColumns)
            obj.AutofitColumns()
            obj.ShowExcel()

        Catch ex As Exception
            retval = False
            _Message = ex.Message
        End Try

        Return retval
    End Function

    Private Sub WriteMessage(ByVal Message As String)
        ' A newline is added only between messages. Writing "A" and then "B" into an empty box
        ' gives "A", a newline, and "B".
        If tboMessage.TextLength > 0 Then
            tboMessage.Text &= Environment.NewLine
        End If
        tboMessage.Text &= Message
    End Sub

    ''' <summary>
    ''' Female, male and neutral greetings are checked in that order, and only the first empty one
    ''' is reported. retval stays False unless all three have text.
    ''' </summary>
    Private Function CheckGreetings() As Boolean
        Dim errGreeting As String = Nothing
        Dim retval As Boolean
        Dim errText As String = My.Resources.frmExportContactsStrings.MessageMissingInformation

        If tboGreetingFemale.TextLength > 0 Then
            If tboGreetingMale.TextLength > 0 Then
                If tboGreetingCommon.TextLength > 0 Then
                    retval = True
                Else
                    ' The missing greeting's name is shown under the general missing-information
                    ' text and replaces whatever tboMessage held before.
                    errGreeting = My.Resources.frmExportContactsStrings.NeutralSaluation & Environment.NewLine
                End If
            Else
                errGreeting = My.Resources.frmExportContactsStrings.MaleSaluation & Environment.NewLine
            End If
        Else
            errGreeting = My.Resources.frmExportContactsStrings.FemaleSaluation & Environment.NewLine
        End If

        If Not String.IsNullOrEmpty(errGreeting) Then
            tboMessage.Text = errText & Environment.NewLine & errGreeting
        End If

        Return retval
    End Function


    ''' <summary>
    ''' Builds a preview in tboMessage with sample names from the resources, using the same mode
    ''' choice as GetGreetings.
    ''' </summary>
    Private Sub ShowGreetings()
        Dim strBuilder As New StringBuilder
        Dim im As String = My.Resources.frmExportContactsStrings.Salutations
        Dim blank As String = _cBlank
        Dim sFemale As String = blank & My.Resources.frmExportContactsStrings.FemaleStandardLastName
        Dim sMale As String = blank & My.Resources.frmExportContactsStrings.MaleStandardLastName
        Dim fFemale As String = blank & My.Resources.frmExportContactsStrings.FemaleStandardFirstName
        Dim fMale As String = blank & My.Resources.frmExportContactsStrings.MaleStandardFirstName

        strBuilder.AppendLine(im)
        ' In either name mode only the female and male lines get a sample name; the neutral line
        ' never does.
        If rdbWithLastName.Checked Then
            strBuilder.AppendLine(lblGreetingFemale.Text & ": " & tboGreetingFemale.Text.Trim() & sFemale & cboPunctuationMark.Text)
            strBuilder.AppendLine(lblGreetingMale.Text & ": " & tboGreetingMale.Text.Trim() & sMale & cboPunctuationMark.Text)
            strBuilder.AppendLine(lblGreetingCommon.Text & ": " & tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)
        ElseIf rdbWithFirstName.Checked Then
            strBuilder.AppendLine(lblGreetingFemale.Text & ": " & tboGreetingFemale.Text.Trim() & fFemale & cboPunctuationMark.Text)
            strBuilder.AppendLine(lblGreetingMale.Text & ": " & tboGreetingMale.Text.Trim() & fMale & cboPunctuationMark.Text)
            strBuilder.AppendLine(lblGreetingCommon.Text & ": " & tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)
        Else
            strBuilder.AppendLine(lblGreetingFemale.Text & ": " & tboGreetingFemale.Text.Trim() & cboPunctuationMark.Text)
            strBuilder.AppendLine(lblGreetingMale.Text & ": " & tboGreetingMale.Text.Trim() & cboPunctuationMark.Text)
            strBuilder.AppendLine(lblGreetingCommon.Text & ": " & tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)
        End If

        tboMessage.Text = strBuilder.ToString

    End Sub

    ''' <summary>
    ''' Returns three entries in a fixed order: female, male, neutral. In a name mode the female and
    ''' male entries carry "%" between a blank and the punctuation. For example, greeting "Dear "
    ''' with "," and last-name mode gives "Dear %,".
    ''' </summary>
    Private Function GetGreetings() As List(Of String)
        Dim retval As New List(Of String)
        Dim blank As String = _cBlank

        If rdbWithLastName.Checked Or rdbWithFirstName.Checked Then
            retval.Add(tboGreetingFemale.Text.Trim() & blank & "%" & cboPunctuationMark.Text)
            retval.Add(tboGreetingMale.Text.Trim() & blank & "%" & cboPunctuationMark.Text)
        Else
            retval.Add(tboGreetingFemale.Text.Trim() & cboPunctuationMark.Text)
            retval.Add(tboGreetingMale.Text.Trim() & cboPunctuationMark.Text)
        End If
        ' The neutral greeting never gets the "%" marker, whatever mode is chosen.
        retval.Add(tboGreetingCommon.Text.Trim() & cboPunctuationMark.Text)
        Return retval
    End Function

    Private Function GetGreetingCompletion() As enGreetingCompletion
        Dim retval As enGreetingCompletion

        ' The first-name option is tested before the last-name option. When neither is checked, no
        ' completion is used, which matches the no-marker branch in GetGreetings.
        If rdbWithFirstName.Checked Then
            retval = enGreetingCompletion.WithFirstName
        ElseIf rdbWithLastName.Checked Then
            retval = enGreetingCompletion.WithLastName
        Else
            retval = enGreetingCompletion.WithoutCompletion
        End If
        Return retval
    End Function

#End Region

End Class

Imports System.ComponentModel
Imports System.IO

Partial Public Class frmSerienmail

#Region "Methods"
    ''' <summary>
    ''' Only controls whose third character is a digit are step buttons (b_1 to b_6), so this scheme
    ''' allows at most nine steps.
    ''' </summary>
    Private Sub UpdateUI()
        ' reset background color of all step buttons in left-panel 
        For Each StepControl As Control In tlb_sample.Controls
            Dim StepText As String = StepControl.Name.Substring(2, 1)
            Dim StepNumber As Integer = 0
            If (Integer.TryParse(StepText, StepNumber)) Then
                StepControl.BackColor = Color.White
            End If
        Next

        ' mark the current step and display its panel 
        tlb_sample.Controls(_cButton & _PageNumber.ToString()).BackColor = Color.LightBlue
        ' The current step's button and panel are looked up by name, so they must be named b_n and
        ' p_n.
        p_container.Controls(_cPanel & _PageNumber.ToString()).BringToFront()

        ' enable navigation buttons dependent from current step 
        If (_PageNumber = 1) Then
            b_next.Enabled = True
            b_previous.Enabled = False
            b_finish.Enabled = False
        ElseIf (_PageNumber = _PageCount) Then
            ' The last step enables finish instead of next.
            b_next.Enabled = False
            b_previous.Enabled = True
            b_finish.Enabled = True
        Else
            b_next.Enabled = True
            b_previous.Enabled = True
            b_finish.Enabled = False
        End If
    End Sub

    Private Sub CheckCurrentUiCulture()
        tsmDeleteFromMru.Text = My.Resources.frmSerienmailStrings.TsmDeleteFromMruText
        tsmOpenWorkbook.Text = My.Resources.frmSerienmailStrings.TsmOpenWorkbookText
    End Sub

    ''' <summary>
    ''' The order here is the display order. Index 0 must stay "all", because
    ''' InitializeAfterChangingDatasource selects it.
    ''' </summary>
    Private Sub FillComboboxSelection()
        Dim Selections As New List(Of clsRecordSelection)

        Selections.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionAll, clsRecordSelection.enSelectionRecord.All))
        Selections.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionSelected, clsRecordSelection.enSelectionRecord.Selected))
        Selections.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionNotSelected, clsRecordSelection.enSelectionRecord.NonSelected))
        Selections.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionDuplicates, clsRecordSelection.enSelectionRecord.Duplicate))
        Selections.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionOnlyErroneous, clsRecordSelection.enSelectionRecord.Incorrect))
        Selections.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionExcelVisible, clsRecordSelection.enSelectionRecord.ExcelVisible))
        Selections.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionExcelNotVisible, clsRecordSelection.enSelectionRecord.ExcelInVisible))

        With cboSelection
            .DataSource = Selections
            .DisplayMember = "SelectionName"
            .ValueMember = "SelectionOption"
            .SelectedIndex = 0
        End With

        ' Set last, so SelectedIndexChanged events raised while binding do not touch the recipient
        ' grid.
        _ComboBoxSelectionInitialized = True
    End Sub
#End Region

#Region "Eventhandler"

    Private Sub frmSerienmail_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Dim FormTitle As String

            ' set formtitle with version info 
            FormTitle = "Serienmail"
            ' Demo or invalid licence: the title gets a suffix and GetRecipients loads at most 10
            ' records.
            If (pLicenseState = enLicenseState.Demo) OrElse (pLicenseState = enLicenseState.NotValid) Then
                _IsDemoVersion = True
                FormTitle &= My.Resources.frmSerienmailStrings.DemoVersion
            Else
                _IsDemoVersion = False
            End If

            Me.Text = FormTitle

            ' set buttontext of toolstripmenue dependent from current ui-culture 
            CheckCurrentUiCulture()

            ' initialize combobox selection , fill datarecords 
            FillComboboxSelection()

            ' display the first page 
            p_container.Controls(_cPanel & "1").BringToFront()

            ' calculate the number of pages 
            For Each Page As Control In p_container.Controls
                ' Every panel in p_container is one step. With six panels _PageCount is 6.
                If (TypeOf Page Is Panel) Then
                    _PageCount += 1
                End If
            Next

            ' read MRU list-entries from registry 
            GetRegistryKeys()

            ' check if mrulist already filled or not , and disable delete-button if necessary 
            PreparePanelWorkbook()

            ' set email delimiter ( assiciated with email-delimiter in outlook )
            _EmailDelimiter = ";"c

            ' does a session configuration exist ? 
            GetLastWorkbook()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' From step 2 on, the workbook is remembered; from step 3 on, the table as well. Worksheet
    ''' names are saved with "$", which CheckForLastSelectedItem strips.
    ''' </summary>
    Private Sub frmSerienmail_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' is the step higher than number 2 ?
        If (_PageNumber >= 2) Then
            ' yes , save current workbook 
            My.Settings.Workbook = tboWorkbook.Text

            ' is the step higher than number 3 ?
            If (_PageNumber >= 3) Then
                ' yes , now save the last selected table 
                If (tc_table.SelectedIndex = 0) Then
                    ' selected worksheet 
                    My.Settings.WorksheetSelected = True
                    ' yes , save the worksheet name 
                    My.Settings.Worksheet = _Datasource
                Else
                    ' no , namend range 
                    My.Settings.WorksheetSelected = False
                    ' yes , save the namend range 
                    My.Settings.NamedRange = _Datasource
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles b_1 to b_5. Later steps stay disabled, so every step has to be passed again with
    ''' next.
    ''' </summary>
    Private Sub b_Click(sender As System.Object, e As System.EventArgs) Handles b_5.Click, b_4.Click, b_3.Click, b_2.Click, b_1.Click
        ' The digit after "b_" is the step number.
        _PageNumber = Int32.Parse(CType(sender, Control).Name.Substring(2, 1))
        UpdateUI()

        ' disable all buttons in left-panel , next / back allowed 
        DisableButtonsInLeftPanel()
    End Sub

    ''' <summary>
    ''' While mails are being sent the form does not close. Cancel only sets pIsSendingCancelled,
    ''' and only after the user confirms.
    ''' </summary>
    Private Sub b_cancel_Click(sender As Object, e As EventArgs) Handles b_cancel.Click
        Dim Success As Boolean = True
        If pSendingEmails Then
            Success = False
            If clsFunctions.AskUser(_AskForCancelSending) = DialogResult.Yes Then
                ' yes , cancel sending 
                pIsSendingCancelled = True
                pSendingEmails = False
            End If
            Success = False
        End If
        If Success Then Me.Close()
    End Sub

    Private Sub b_previous_Click(sender As System.Object, e As System.EventArgs) Handles b_previous.Click
        ' goto previous step
        _PageNumber -= 1
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Each case validates its step. On failure _ErrorMessage is shown and the step stays. On
    ''' success the next step's button is enabled.
    ''' </summary>
    Private Sub b_next_Click(sender As System.Object, e As System.EventArgs) Handles b_next.Click
        Dim NextStep As Boolean = False

        ' which control-panel is in bringtofront ? 
        Select Case _PageNumber
            Case 1 ' file 
                ' check file 
                ' is it first time ? 
                _AlreadyCheckedForUnvisibleRows = False
                ' set columns cc + bcc unchecked
                DisableCcBccControls()

                ' A new file may have other columns, so hidden-row marks and the Cc/Bcc state are
                ' reset first.
                If (CheckFile()) Then
                    ' yes , write filename in registry 
                    WriteRegistryKey()

                    '  show MRU entries in toolstrip menue 
                    GetRegistryKeys()

                    ' check if mrulist already filled or not , and disable delete-button if necessary 
                    PreparePanelWorkbook()

                    ' read worksheets and named-ranges from workbook 
                    If (GetWorksheetsAndNamedRanges()) Then
                        ' bind list-items for the listboxes on datasource option-page 
                        PrepareTables()

                        ' is the last selected workbook still selected ?
                        CheckForLastSelectedItem()

                        NextStep = True
                    End If
                Else
                    NextStep = False
                End If

            Case 2 ' datasource 
                ' reset all settings depending on the datasource 
                InitializeAfterChangingDatasource()

                ' initialize datasource , user can change a new table 
                _Datasource = CheckDatasource()

                ' Empty when nothing is selected in the list of the active tab.
                If Not (String.IsNullOrEmpty(_Datasource)) Then
                    ' getting records and columndata from datasource 
                    If (GetRecipients(_Datasource)) Then
                        ' get columns 
                        If (GetFirstRecord()) Then
                            ' bind columns into datagridview 
                            PrepareDatagridFirstRecord()

                            NextStep = True
                        Else
                            NextStep = False
                        End If
                    End If
                Else
                    _ErrorMessage = _ErrorNoDatasource
                    NextStep = False
                End If

            Case 3 ' columns 
                ' Missing placeholders do not block this step. Step 4 refuses to continue while
                ' the flag is False.
                _ArePlaceholdersOK = True   ' initialize flag

                ' user confirm available columns , the datagrid can be disabled 
                If CheckEmailColumn() Then
                    ' yes , get placeholders from subject and text
                    _ArePlaceholdersOK = GetPlaceholders()

                    ' show all placeholders in datagrid 
                    If (_PlaceholderSubject IsNot Nothing) Then
                        PrepareDatagridPlaceholder(dgvPlaceholderSubject, _PlaceholderSubject)
                    End If
                    If (_PlaceholderText IsNot Nothing) Then
                        PrepareDatagridPlaceholder(dgvPlaceholderText, _PlaceholderText)
                    End If

                    NextStep = True
                End If

            ' Order matters: erroneous rows are deselected before selections are counted, and the
            ' grid is bound before the summary reads its row count.
            Case 4 ' recipients 
                If (_ArePlaceholdersOK) Then
                    ' count all wrong email-addresses 
                    MarkErrorRecords()

                    ' search for duplicate email addresses 
                    CheckForDuplicateEmailAddresses()

                    ' count selected records 
                    CountSelectedRecords()

                    ' prepare datagridview for recipients 
                    PrepareDatagridRecipients()

                    ' prepare summary of records 
                    PreparePanelRecipients()

                    NextStep = True
                Else
                    NextStep = False
                    _ErrorMessage = _ErrorMissingPlaceholders
                End If

            Case 5 ' options
                ' check if outlook is online or offline (e.g. outlook 2007 can be offline if no internetconnection is available ... )
                _IsOutlookOffline = clsFunctions.IsOutlookOffline()
                If (_IsOutlookOffline) Then
                    tboHinweise.Text = _MesssageOutlookOffline
                Else
                    tboHinweise.Text = _MesssageOutlookOnline
                End If

                ' get number of available email 
                CountSelectedRecords()
                ' At least one selected record is needed to reach the last step.
                If (_CountSelectedRecords > 0) Then
                    PrepareLastPanel()
                    NextStep = True
                Else
                    _ErrorMessage = _ErrorNoSelectedRecords
                End If

            Case 6 ' testemail 
                NextStep = True

            Case Else  ' substitute; nothing to do here ...

                NextStep = True
        End Select

        If (NextStep) Then
            _PageNumber += 1
            ' Past the last step nothing changes.
            If (_PageNumber <= _PageCount) Then
                tlb_sample.Controls(_cButton & _PageNumber.ToString()).Enabled = True
                UpdateUI()
            End If
        Else
            ' error has occurred , show it 
            MessageBox.Show(_ErrorMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' A real send needs confirmation, a test run does not. DialogResult OK is set only after a
    ''' real send, so a test run keeps the form open for another try.
    ''' </summary>
    Private Sub b_finish_Click(sender As System.Object, e As System.EventArgs) Handles b_finish.Click
        Dim AskUser As Boolean = False

        ' ask user for real sending  
        If (chkTestrun.Checked = False AndAlso clsFunctions.AskUser(_AskForSending) = DialogResult.No) Then
            ' user cancel , dont start sending emails 
            AskUser = True
        End If

        ' send mail now 
        Try
            If Not (AskUser) Then
                ' send all emails 
                SendEmails()

                ' create new mail for receiver , inform if all emails send or not
                CreateNewEmail()

                ' sending was ok 
                If Not (chkTestrun.Checked) Then
                    Me.DialogResult = DialogResult.OK
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        ofdWorkbook.Filter = _FilterExcelFiles
        If (ofdWorkbook.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            tboWorkbook.Text = ofdWorkbook.FileName
            _DirectoryExcelFile = Path.GetDirectoryName(ofdWorkbook.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Erroneous rows are already 0, so the count is simply 0.
    ''' </summary>
    Private Sub btnExcludeAll_Click(sender As Object, e As EventArgs) Handles btnExcludeAll.Click
        ' uncheck all checkboxes sendEmail 
        ChangeStatusVersenden(0)
        _CountSelectedRecords = 0
        tboSelected2.Text = _CountSelectedRecords.ToString()
    End Sub

    ''' <summary>
    ''' First selects all valid rows, then removes the ones hidden in the workbook.
    ''' </summary>
    Private Sub btnExcelFilter_Click(sender As Object, e As EventArgs) Handles btnExcelFilter.Click
        ' first set all email-checkbox to send 
        ChangeStatusVersenden(-1)

        ' is it first time ? 
        If Not (_AlreadyCheckedForUnvisibleRows) Then
            If (CheckForUnvisibleRows()) Then
                _AlreadyCheckedForUnvisibleRows = True
            End If
        End If

        ' now set all found unvisible records to not send email 
        MarkUnvisibleRecords()

        ' count selected records 
        CountSelectedRecords()
        tboSelected2.Text = _CountSelectedRecords.ToString()
    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        ' check all checkboxes sendEmail 
        ChangeStatusVersenden(-1)
        CountSelectedRecords()
        tboSelected2.Text = _CountSelectedRecords.ToString()
    End Sub

    Private Sub btnDeleteRegistryKey_Click(sender As Object, e As EventArgs) Handles btnDeleteRegistryKey.Click
        If (lboMRU.SelectedIndex >= 0) Then
            If (DeleteRegistryKey()) Then
                tboWorkbook.Text = String.Empty

                '  show MRU entries in toolstrip menue 
                GetRegistryKeys()
            End If

            ' check if mrulist already filled or not , and disable delete-button if necessary 
            PreparePanelWorkbook()
        Else
            MessageBox.Show(_NoEntrySelected, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnFilterRecords_Click(sender As Object, e As EventArgs) Handles btnFilterRecords.Click
        OpenFormFilterRecords()
    End Sub

    ''' <summary>
    ''' Needs a current row that is error-free, selected and has an address. Otherwise the matching
    ''' message is shown.
    ''' </summary>
    Private Sub btnTestEmail_Click(sender As System.Object, e As System.EventArgs) Handles btnTestEmail.Click
        Dim ErrorMessage As String = Nothing

        Try
            With dgvRecipients
                ' is a record selected ? 
                If (.RowCount > 0) Then
                    ' yes , this is the current row to send a testemail 
                    Dim RowView As DataRowView

                    ' is a record selected ? 
                    If (.CurrentRow IsNot Nothing) Then
                        ' yes , get record 
                        RowView = CType(.CurrentRow.DataBoundItem, DataRowView)

                        ' check if record has an wrong datacontent  
                        If Not (CBool(RowView(_cColumnError))) Then
                            ' data record is correct 
                            ' is the record selected for an email ? 
                            If (RowView(_cColumnVersenden) IsNot DBNull.Value) AndAlso CBool(RowView(_cColumnVersenden)) Then
                                ' yes , has the record an email address ? 
                                If (RowView(_EmailColumn) IsNot DBNull.Value) Then
                                    ' yes , send a testemail for the selected record
                                    If (SendTestEmail(CInt(RowView(_cColumnNameID)))) Then
                                    End If
                                Else
                                    ErrorMessage = _ErrorNoEmailAddress
                                End If
                            Else
                                ErrorMessage = _ErrorRecordSelectedNotForSend
                            End If
                        Else
                            ErrorMessage = _ErrorRecordSelectedNotOK
                        End If
                    Else
                        ErrorMessage = _ErrorNoRecordSelected
                    End If
                End If
            End With
        Catch ex As Exception
            ErrorMessage = ex.Message
        Finally
            ' was an error occurred , the show error message 
            If (String.IsNullOrEmpty(ErrorMessage) = False) Then
                MessageBox.Show(ErrorMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The error colour is set after the duplicate colour, so an erroneous duplicate shows
    ''' orange-red. Row -1 is the header.
    ''' </summary>
    Private Sub dgvEmpfaenger_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvRecipients.CellPainting
        ' has the current row an error or is it a duplicate record ? 
        If (e.RowIndex >= 0) Then
            ' duplicate , set background-color to Yellow 
            If CBool(dgvRecipients.Rows(e.RowIndex).Cells(_cColumnDuplikat).Value) Then
                e.CellStyle.BackColor = Color.Yellow
            End If

            If CBool(dgvRecipients.Rows(e.RowIndex).Cells(_cColumnError).Value) Then
                ' error , set background-color to orange-red 
                e.CellStyle.BackColor = Color.OrangeRed
            End If
        End If
    End Sub

    ''' <summary>
    ''' Locks the checkbox of erroneous rows so they cannot be selected.
    ''' </summary>
    Private Sub dgvRecipients_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRecipients.CellEnter
        Try
            Dim ColID As Integer = dgvRecipients.Columns(_cColumnVersenden).Index
            Dim RowView As DataRowView = CType(dgvRecipients.Rows(e.RowIndex).DataBoundItem, DataRowView)

            ' is this the email-column ? 
            If (e.ColumnIndex = ColID) Then
                ' yes , read only cell if EMail is not correct 
                If (CBool(RowView(_cColumnError))) Then
                    dgvRecipients.CurrentCell.ReadOnly = True
                Else
                    dgvRecipients.CurrentCell.ReadOnly = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A second guard: a checked box on an erroneous row cannot be left, and the edit is cancelled.
    ''' </summary>
    Private Sub dgvRecipients_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvRecipients.CellValidating
        Dim ErrorMessage As String = String.Empty
        Dim ColID As Integer
        Dim RowView As DataRowView
        Dim ErrorCellVaildating = My.Resources.frmSerienmailStrings.ErrorCellValidating

        Try
            ColID = dgvRecipients.Columns(_cColumnVersenden).Index
            RowView = CType(dgvRecipients.Rows(e.RowIndex).DataBoundItem, DataRowView)

            If (RowView IsNot Nothing) AndAlso (e.ColumnIndex = ColID) AndAlso CBool(RowView(_cColumnError)) AndAlso CBool(RowView(_cColumnVersenden)) Then
                ErrorMessage = ErrorCellVaildating
            End If

        Catch ex As Exception
            ErrorMessage = ex.Message
        Finally
            If (ErrorMessage.Length > 0) Then
                MessageBox.Show(ErrorMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recounts on every row change, so the total follows checkbox edits.
    ''' </summary>
    Private Sub dgvRecipients_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRecipients.RowEnter
        Try
            ' update statistics 
            CountSelectedRecords()
            tboSelected2.Text = _CountSelectedRecords.ToString()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkTestrun_CheckStateChanged(sender As Object, e As EventArgs) Handles chkTestrun.CheckStateChanged
        If Not (chkTestrun.Checked) Then
            b_finish.Text = _Sending
        Else
            b_finish.Text = _Testing
        End If
    End Sub

    ''' <summary>
    ''' A missing file offers to remove its MRU entry. The "%" in the question becomes the path.
    ''' </summary>
    Private Sub lboMRU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lboMRU.SelectedIndexChanged
        Dim Filename As String
        Dim UserDecission As DialogResult

        If (lboMRU.SelectedIndex >= 0) Then
            Filename = lboMRU.Items(lboMRU.SelectedIndex).ToString()

            If (File.Exists(Filename)) Then
                tboWorkbook.Text = Filename
            Else
                ' selected database does not exist , delete key ?  
                UserDecission = clsFunctions.AskUser(_AskForDeleteEntry.Replace(_cPercent, Filename))

                If (UserDecission = DialogResult.Yes) Then
                    ' yes , delete registry key 
                    If (DeleteRegistryKey()) Then
                        tboWorkbook.Text = String.Empty

                        '  show MRU entries if one deleted  in toolstrip menue 
                        GetRegistryKeys()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub lboMRU_MouseDown(sender As Object, e As MouseEventArgs) Handles lboMRU.MouseDown
        If (lboMRU.Items.Count = 0) Then
            tsmDeleteFromMru.Enabled = False
            tsmOpenWorkbook.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Ignored until FillComboboxSelection has bound the list.
    ''' </summary>
    Private Sub cboSelection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSelection.SelectedIndexChanged
        If (_ComboBoxSelectionInitialized) Then
            With cboSelection
                Dim SelectedSelection As clsRecordSelection


                If (.SelectedIndex >= 0) Then
                    ' change datasource for all records or records send , transferred ...
                    SelectedSelection = CType(.SelectedItem, clsRecordSelection)

                    ChangeDatasourceOfComboBoxSelection(SelectedSelection.SelectionOption)
                End If
            End With
        End If
    End Sub

    Private Sub chkZeitversetzt_CheckedChanged(sender As Object, e As EventArgs) Handles chkZeitversetzt.CheckedChanged
        If (chkZeitversetzt.Checked) Then
            nudRecords.Enabled = True
            nudMinutes.Enabled = True
        Else
            nudRecords.Enabled = False
            nudMinutes.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Singular label for exactly one minute.
    ''' </summary>
    Private Sub nudMinutes_ValueChanged(sender As Object, e As EventArgs) Handles nudMinutes.ValueChanged
        If (nudMinutes.Value = 1) Then
            lblZeitversetztMinuten.Text = My.Resources.frmSerienmailStrings.WaitMinute
        Else
            lblZeitversetztMinuten.Text = My.Resources.frmSerienmailStrings.WaitMinutes
        End If
    End Sub

    Private Sub tsmDeleteFromMru_Click(sender As Object, e As EventArgs) Handles tsmDeleteFromMru.Click
        If (lboMRU.SelectedIndex >= 0) Then
            If (DeleteRegistryKey()) Then
                tboWorkbook.Text = String.Empty

                '  show MRU entries in toolstrip menue 
                GetRegistryKeys()
            End If

            ' check if mrulist already filled or not , and disable delete-button if necessary 
            PreparePanelWorkbook()
        Else
            MessageBox.Show(_NoEntrySelected, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub tsmOpenWorkbook_Click(sender As Object, e As EventArgs) Handles tsmOpenWorkbook.Click
        If (lboMRU.SelectedIndex >= 0) Then
            clsFunctions.FollowHyperlink(lboMRU.SelectedItem.ToString())
        End If
    End Sub

    ''' <summary>
    ''' DoEvents lets the form repaint and react between mails, e.g. to the cancel button.
    ''' </summary>
    Private Sub _send_ItemSend(EmailAddress As String, Counter As Integer, Count As Integer) Handles _send.ItemSend
        tboHinweise.Text = _StartMessage & Environment.NewLine & _Datensatz & Counter.ToString() & _cBlank & _Von & _cBlank & Count.ToString()
        Application.DoEvents()
    End Sub
#End Region
End Class

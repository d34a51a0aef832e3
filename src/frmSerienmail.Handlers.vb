Imports System.IO

Partial Public Class frmSerienmail
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'Error messages

    Private Enum enMailRange
        Subject = 0
        Text = 1
        Html = 2
    End Enum

#End Region

#Region "Buttons panel"

    'button cancel
    Private Sub b_cancel_Click(sender As Object, e As EventArgs) Handles b_cancel.Click

        ' The form closes only when no mailing is running. During sending, Yes sets the cancel
        ' flag and clears pSendingEmails, but the form stays open either way, so a later click
        ' closes it.
        Dim endForm As Boolean = True

        If pSendingEmails Then
            ' Die Form soll nicht beendet werden, solange noch Mails versendet werden
            endForm = False

            ' Rückmeldung vom Benutzer, ob Senden abgebrochen werden soll
            Dim resultCancel As DialogResult = clsFunctions.AskUser(_AskForCancelSending)

            If resultCancel = DialogResult.Yes Then
                ' Das Senden wird abgebrochen
                pIsSendingCancelled = True
                pSendingEmails = False
            End If

            endForm = False
        End If

        If endForm Then
            Me.Close()
        End If

    End Sub

    'button previous
    Private Sub b_previous_Click(sender As Object, e As EventArgs) Handles b_previous.Click

        ' No lower bound is checked here; the page only moves back and the UI is redrawn.
        _PageNumber -= 1
        UpdateUI()

    End Sub

    'button next 
    Private Sub b_next_Click(sender As Object, e As EventArgs) Handles b_next.Click

        ' Each page case sets isOK only when its checks pass. Otherwise the text in _ErrorMessage
        ' is shown and the page number stays unchanged.
        Dim isOK As Boolean = False

        Select Case _PageNumber
            ' Page 1 clears the state left by a previous workbook before the chosen file is
            ' checked.
            Case 1
                _AlreadyCheckedForUnvisibleRows = False
                _ExistsColumnPasswordAndAttachments = False
                DisableCcBccControls()
                Dim allOK As Boolean = CheckFile()
                If allOK Then
                    ' The file is stored in the registry first and the keys are read back, so the
                    ' recent-files list already contains it when the panel is rebuilt.
                    WriteRegistryKey()
                    GetRegistryKeys()

                    PreparePanelWorkbook()

                    Dim resultWorksheet As Boolean = GetWorksheetsAndNamedRanges()
                    If resultWorksheet Then
                        'Pane for choosing the datasource
                        PrepareTables()

                        ' A datasource value returned by GetUserPropertyValueDatasource takes
                        ' priority; only without it is the last selected item restored.
                        Dim valueDatasource As String = GetUserPropertyValueDatasource()
                        If Not String.IsNullOrEmpty(valueDatasource) Then
                            ' Check if worksheet / range "valueDatasource" exists
                            CheckForDatasourceInWorkbook(valueDatasource)
                        Else
                            CheckForLastSelectedItem()
                        End If

                        isOK = True
                    End If
                Else
                    isOK = False
                End If
            Case 2
                ' Data from an earlier datasource is reset before the new selection is read, so
                ' going back and choosing another range starts clean.
                InitializeAfterChangingDatasource()
                _Datasource = CheckDatasource()
                If Not String.IsNullOrEmpty(_Datasource) Then
                    Dim tablesOK As Boolean = GetRecipients(_Datasource)
                    ' If GetRecipients or GetFirstRecord fails, isOK stays False and the current
                    ' _ErrorMessage is displayed.
                    If tablesOK Then
                        Dim resultDatarecord1 As Boolean = GetFirstRecord()
                        If resultDatarecord1 Then
                            'Datensatz-Pane
                            PrepareDatagridFirstRecord()
                            isOK = True
                        Else
                            isOK = False
                        End If
                    End If
                Else
                    ' no datasource selected
                    ' special error message
                    _ErrorMessage = _ErrorNoDatasource
                    isOK = False
                End If
            Case 3
                _ArePlaceholdersOK = True
                ' The page can only be left when an email column exists. Missing placeholders do
                ' not block here but are recorded for page 4.
                Dim existsEmailColumn As Boolean = CheckEmailColumn()
                If existsEmailColumn Then
                    _ArePlaceholdersOK = GetPlaceholders()

                    If _PlaceholderSubject IsNot Nothing Then
                        PrepareDatagridPlaceholder(dgvPlaceholderSubject, _PlaceholderSubject)
                    End If
                    If _PlaceholderText IsNot Nothing Then
                        ' Optional placeholders are checked before the text grid is filled, so the
                        ' grid shows their result.
                        CheckOptionalPlaceholdersFromUserProperties()
                        PrepareDatagridPlaceholder(dgvPlaceholderText, _PlaceholderText)
                    End If
                    tboMaxAttachments.Text = _CountAttachmentColumns.ToString

                    ' The header property count is shown only when an email header exists and the
                    ' edition is Professional or the demo flag is set.
                    If _IsWithEmailHeader AndAlso (pEditionType = enEditionType.Professional Or _IsDemoVersion) Then
                        tboMaxEmailHeaderProperties.Text = _CountEmailHeaderColumns.ToString
                        lblMaxEmailHeaderProperties.Visible = True
                        tboMaxEmailHeaderProperties.Visible = True
                    End If

                    isOK = True
                End If

            Case 4
                If _ArePlaceholdersOK Then
                    ' Order matters: error rows are marked first, then duplicates flagged, then
                    ' selections counted, and only then is the grid built from these flags.
                    MarkErrorRecords()
                    CheckForDuplicateEmailAddresses()
                    CountSelectedRecords()
                    PrepareDatagridRecipients()
                    PreparePanelRecipients()
                    isOK = True
                Else
                    isOK = False
                    _ErrorMessage = _ErrorMissingPlaceholders
                End If

            Case 5
                ' Attachment and password columns and the Outlook offline state are evaluated just
                ' before the notes text is built from them.
                _ExistsColumnPasswordAndAttachments = CheckColumnPasswordAndAttachments()
                _IsOutlookOffline = clsFunctions.IsOutlookOffline()
                tboHinweise.Text = GetMessageText()
                CountSelectedRecords()
                ' With zero selected records, isOK stays False and the user remains on page 5 with
                ' _ErrorNoSelectedRecords.
                If _CountSelectedRecords > 0 Then
                    PrepareLastPanel()
                    isOK = True
                Else
                    'Mindestens 1 Datensatz muss zum Senden markiert sein!
                    _ErrorMessage = _ErrorNoSelectedRecords
                End If

            Case 6
                isOK = True

            Case Else
                isOK = True
        End Select

        If isOK Then
            _PageNumber += 1
            If _PageNumber <= _PageCount Then
                ' Enabling the button of every page reached lets the user jump back to it later.
                tlb_sample.Controls(_cButton & _PageNumber.ToString).Enabled = True
                UpdateUI()
            End If
        Else
            'Wenn Fehler aufgetreten: Hinweis ausgeben:
            MessageBox.Show(_ErrorMessage, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

    'button OK
    Private Sub b_finish_Click(sender As Object, e As EventArgs) Handles b_finish.Click
        ' projectOK is assigned only when the log has errors. With no errors it stays False when
        ' passed to CreateAndShowProtocol.
        Dim cancelSending As Boolean = False
        Dim projectOK As Boolean
        ' Only a real run asks for confirmation; a test run starts at once.
        If Not chkTestrun.Checked Then
            Dim result As DialogResult = clsFunctions.AskUser(_AskForSending)
            If result = DialogResult.No Then cancelSending = True
        End If

        Try

            ' Das Senden wurde nicht abgebrochen
            If Not cancelSending Then

                ' When the draft option is checked, SaveMailAsDraft runs before SendEmails.
                If chkSaveEmailAsDraft.Checked Then
                    SaveMailAsDraft()
                End If

                SendEmails()

                ' A workbook of failed records is created only when the log counts at least one
                ' error.
                If GetProtocolErrors() > 0 Then
                    projectOK = CreateWorkbookWithErrorRecords()
                End If

                CreateAndShowProtocol(projectOK)

                ' Im Testmodus bleibt die Form offen
                If Not chkTestrun.Checked Then
                    ' Schliessen der Form mit DialogResult.OK
                    DialogResult = DialogResult.OK
                End If

                _CloseEmailWindow = chkCloseEmailWindow.Checked

            End If

        Catch ex As Exception
            ' Any exception from saving, sending or logging is shown, and the form stays open.
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Excelfile"

    'button search file
    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click

        'exceldatei auswählen
        ofdWorkbook.Filter = _FilterExcelFiles
        ' The text box and _DirectoryExcelFile change only when the dialog ends with OK.
        Dim result As DialogResult = ofdWorkbook.ShowDialog
        If result = DialogResult.OK Then
            tboWorkbook.Text = ofdWorkbook.FileName
            _DirectoryExcelFile = Path.GetDirectoryName(ofdWorkbook.FileName)
        End If

    End Sub

    'button registry key löschen
    Private Sub btnDeleteRegistryKey_Click(sender As Object, e As EventArgs) Handles btnDeleteRegistryKey.Click

        ' A recent-files entry must be selected. The text box is cleared and the list reloaded
        ' only after a successful delete, but the panel is rebuilt either way.
        If lboMRU.SelectedIndex >= 0 Then
            Dim result As Boolean = DeleteRegistryKey()
            If result Then
                tboWorkbook.Text = String.Empty
                GetRegistryKeys()
            End If
            PreparePanelWorkbook()
        Else
            MessageBox.Show(_NoEntrySelected, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub lboMRU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lboMRU.SelectedIndexChanged

        ' A listed file that no longer exists is not taken over. The user may remove the entry;
        ' AndAlso skips DeleteRegistryKey when the answer is No.
        If lboMRU.SelectedIndex >= 0 Then
            Dim fileName As String = lboMRU.Items(lboMRU.SelectedIndex).ToString
            If File.Exists(fileName) Then
                tboWorkbook.Text = fileName
            Else
                ' Datei existiert nicht mehr: Eintrag löschen?
                If clsFunctions.AskUser(_AskForDeleteEntry.Replace("%", fileName)) = DialogResult.Yes AndAlso DeleteRegistryKey() Then
                    tboWorkbook.Text = String.Empty
                    GetRegistryKeys()
                End If
            End If
        End If

    End Sub

    Private Sub lboMRU_MouseDown(sender As Object, e As MouseEventArgs) Handles lboMRU.MouseDown

        ' An empty list disables both context menu items; a list with entries enables them again.
        If lboMRU.Items.Count = 0 Then
            tsmDeleteFromMru.Enabled = False
            tsmOpenWorkbook.Enabled = False
        Else
            tsmDeleteFromMru.Enabled = True
            tsmOpenWorkbook.Enabled = True
        End If

    End Sub

#End Region

#Region "Datasource"

    Private Sub btnFilterRecords_Click(sender As Object, e As EventArgs) Handles btnFilterRecords.Click

        OpenFormFilterRecords()

    End Sub

#End Region

#Region "Placeholders - Buttons_Platzhalter"

    ''' <summary>
    ''' Only the current grid row can be tested. The row must have no error, must be marked for
    ''' sending (DBNull counts as unmarked), and must have an email address. With no rows at all,
    ''' nothing is shown.
    ''' </summary>
    Private Sub btnTestEmail_Click(sender As Object, e As EventArgs) Handles btnTestEmail.Click

        Dim message As String = Nothing
        Dim rowView As DataRowView
        Try

            With dgvRecipients
                If .RowCount > 0 Then

                    If .CurrentRow IsNot Nothing Then

                        rowView = CType(.CurrentRow.DataBoundItem, DataRowView)

                        If CBool(rowView(_cColumnError)) = False Then

                            If Not rowView(_cColumnVersenden) Is DBNull.Value AndAlso CBool(rowView(_cColumnVersenden)) = True Then

                                If Not rowView(_EmailColumn) Is DBNull.Value Then
                                    SendTestEmail(CInt(rowView(_cColumnNameID)))
                                Else
                                    message = _ErrorNoEmailAddress
                                End If
                            Else
                                message = _ErrorRecordSelectedNotForSend
                            End If
                        Else
                            message = _ErrorRecordSelectedNotOK
                        End If

                    Else
                        ' No current row
                        message = _ErrorNoRecordSelected
                    End If

                End If
            End With

        Catch ex As Exception
            message = ex.Message
        Finally
            ' Messages from every failed check and from any exception are shown in one place here.
            If Not String.IsNullOrEmpty(message) Then
                MessageBox.Show(message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try

    End Sub


#End Region

#Region "Records - Buttons_Records"

    'Button: Alle abwählen
    Private Sub btnExcludeAll_Click(sender As Object, e As EventArgs) Handles btnExcludeAll.Click

        ' Passing 0 clears every send flag, so the count is set to zero directly instead of being
        ' recounted.
        ChangeStatusVersenden(0)
        _CountSelectedRecords = 0
        tboSelected2.Text = _CountSelectedRecords.ToString

    End Sub

    'Button: Ausgeblendete einschliessen
    Private Sub btnExcelFilter_Click(sender As Object, e As EventArgs) Handles btnExcelFilter.Click

        ' All rows are first selected with -1. MarkUnvisibleRecords then adjusts the rows hidden
        ' in Excel before the selection is counted again.
        ChangeStatusVersenden(-1)
        If Not _AlreadyCheckedForUnvisibleRows Then
            Dim resultUnvisibleRows As Boolean = CheckForUnvisibleRows()
            If resultUnvisibleRows Then
                _AlreadyCheckedForUnvisibleRows = True
            End If
        End If
        MarkUnvisibleRecords()
        CountSelectedRecords()
        tboSelected2.Text = _CountSelectedRecords.ToString

    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click

        ' Passing -1 marks every row for sending; the count is then taken again from the grid.
        ChangeStatusVersenden(-1)
        CountSelectedRecords()
        tboSelected2.Text = _CountSelectedRecords.ToString

    End Sub

#End Region

#Region "DatagridView"

    'Datagrid
    Private Sub dgvEmpfaenger_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvRecipients.CellPainting
        ' Row index -1 is the header row and is skipped. The error color is applied after the
        ' duplicate color, so a row that is both shows red.
        If e.RowIndex >= 0 Then

            If CBool(dgvRecipients.Rows(e.RowIndex).Cells(_cColumnDuplikat).Value) Then
                'Duplikate gelb einfärben!
                e.CellStyle.BackColor = Color.Yellow
            End If
            If CBool(dgvRecipients.Rows(e.RowIndex).Cells(_cColumnError).Value) Then
                'Fehler rot einfärben
                e.CellStyle.BackColor = Color.OrangeRed
            End If

        End If

    End Sub

    ''' <summary>
    ''' The send cell becomes read-only on rows flagged as errors. Exceptions are ignored, because
    ''' the column or bound row may not exist yet while the grid is loading.
    ''' </summary>
    Private Sub dgvRecipients_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRecipients.CellEnter
        Try
            Dim indexColumnSend As Integer = dgvRecipients.Columns.Item(_cColumnVersenden).Index
            Dim rowview As DataRowView = CType(dgvRecipients.Rows(e.RowIndex).DataBoundItem, DataRowView)
            If e.ColumnIndex = indexColumnSend Then
                If CBool(rowview(_cColumnError)) = True Then
                    'Wenn die Zeile einen Fehler hat, kann der Haken
                    ' zum Versenden nicht angeklickt werden!
                    dgvRecipients.CurrentCell.ReadOnly = True
                Else
                    'Wenn kein Fehler, kann der Haken gesetzt werden
                    dgvRecipients.CurrentCell.ReadOnly = False
                End If
            End If
        Catch ex As Exception
            'nichts tun, Ausnahmen wahrscheinlich beim Initialisieren und erstmaligen Beladen des Grids
        End Try
    End Sub

    ''' <summary>
    ''' Second guard beside CellEnter: an error row whose send flag is True is rejected. e.Cancel
    ''' keeps the focus in the cell until the value changes.
    ''' </summary>
    Private Sub dgvRecipients_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvRecipients.CellValidating
        Dim Message As String = String.Empty
        Dim rowview As DataRowView
        Dim indexColumnSend As Integer
        Dim ErrorCellValidating As String = My.Resources.frmSerienmailStrings.ErrorCellValidating

        Try
            indexColumnSend = dgvRecipients.Columns.Item(_cColumnVersenden).Index
            rowview = CType(dgvRecipients.Rows(e.RowIndex).DataBoundItem, DataRowView)

            If Not rowview Is Nothing Then
                If e.ColumnIndex = indexColumnSend Then

                    If CBool(rowview(_cColumnError)) = True Then

                        If CBool(rowview(_cColumnVersenden)) = True Then
                            'Wenn die Zeile einen Fehler hat, kann der Haken
                            ' zum Versenden nicht angeklickt werden!
                            Message = ErrorCellValidating

                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Message = ex.Message
        Finally
            If Message.Length > 0 Then
                MessageBox.Show(Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The selection count is refreshed on every row change, so toggled send flags show up in
    ''' tboSelected2.
    ''' </summary>
    Private Sub dgvRecipients_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRecipients.RowEnter
        Try
            CountSelectedRecords()
            tboSelected2.Text = _CountSelectedRecords.ToString

        Catch ex As Exception
            'nichts tun, Ausnahmen wahrscheinlich beim Initialisieren und erstmaligen Beladen des Grids
        End Try
    End Sub

#End Region

#Region "Testrun"

    Private Sub chkTestrun_CheckStateChanged(sender As Object, e As EventArgs) Handles chkTestrun.CheckStateChanged

        'change text of button
        If Not chkTestrun.Checked Then
            ' The finish button text follows the test-run checkbox, with one text for sending and
            ' one for testing.
            b_finish.Text = _Sending
        Else
            b_finish.Text = _Testing
        End If

    End Sub

#End Region

#Region "SelectionOptions"

    Private Sub cboSelection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSelection.SelectedIndexChanged
        Dim clsRecordSelected As clsRecordSelection

        ' Ignored until the combo box has been filled, so loading its items does not switch the
        ' grid's datasource.
        If _ComboBoxSelectionInitialized Then
            With cboSelection
                If .SelectedIndex >= 0 Then
                    ' The SelectionOption which is currently selected in the combo box
                    clsRecordSelected = CType(.SelectedItem, clsRecordSelection)
                    ChangeDatasourceOfComboBoxSelection(clsRecordSelected.SelectionOption)

                End If
            End With
        End If

    End Sub

#End Region

#Region "Delayed sending"

    Private Sub chkZeitversetzt_CheckedChanged(sender As Object, e As EventArgs) Handles chkZeitversetzt.CheckedChanged
        ' The record count and the minutes for delayed sending can be edited only while delayed
        ' sending is checked.
        If chkZeitversetzt.Checked Then
            'enable numericupdown DelayedRecords and DelayedMinutes
            nudRecords.Enabled = True
            nudMinutes.Enabled = True
        Else
            'deactivate num upd
            nudRecords.Enabled = False
            nudMinutes.Enabled = False
        End If

    End Sub

    Private Sub nudMinutes_ValueChanged(sender As Object, e As EventArgs) Handles nudMinutes.ValueChanged

        ' A value of exactly 1 shows the singular label; every other value shows the plural one.
        If nudMinutes.Value = 1 Then
            lblZeitversetztMinuten.Text = My.Resources.frmSerienmailStrings.WaitMinute
        Else
            lblZeitversetztMinuten.Text = My.Resources.frmSerienmailStrings.WaitMinutes
        End If


    End Sub

#End Region

#Region "Contextmenu"

    Private Sub tsmDeleteFromMru_Click(sender As Object, e As EventArgs) Handles tsmDeleteFromMru.Click

        ' Falls etwas ausgewählt ist
        If lboMRU.SelectedIndex >= 0 Then
            Dim result As Boolean = DeleteRegistryKey()
            If result Then
                tboWorkbook.Text = String.Empty
                GetRegistryKeys()
            End If
            PreparePanelWorkbook()
        Else
            MessageBox.Show(_NoEntrySelected, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub tsmOpenWorkbook_Click(sender As Object, e As EventArgs) Handles tsmOpenWorkbook.Click

        If lboMRU.SelectedIndex >= 0 Then
            ' Opens the selected recent file through clsFunctions.FollowHyperlink. Nothing happens
            ' when no entry is selected.
            clsFunctions.FollowHyperlink(lboMRU.SelectedItem.ToString)
        End If

    End Sub

#End Region

    'Current Address
    Private Sub _send_ItemSend(EmailAddress As String, Counter As Integer, Count As Integer) Handles _send.ItemSend
        ' Progress text for each item. For example, with Counter 3 and Count 10 it shows the start
        ' message, then _Datensatz, "3", _Von and "10". DoEvents lets queued UI events, such as a
        ' click on cancel, run between items.
        tboHinweise.Text = _StartMessage & Environment.NewLine & _Datensatz & Counter.ToString & " " & _Von & " " & Count.ToString
        'check commands in queue
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class

Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports WINWORD = Microsoft.Office.Interop.Word
Imports Serienmail.modDefinitions
Imports Serienmail.clsFunctions
Imports System.Linq
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Outlook
Imports Microsoft.VisualBasic

Partial Public Class frmSerienmail
    Inherits System.Windows.Forms.Form

#Region "Methods"
    ''' <summary>
    ''' Builds the status text shown when a run starts: the Outlook connection state, a note when no
    ''' attachment columns exist and a warning when password and attachment columns both exist. The
    ''' last line uses Append rather than AppendLine, so the text ends with the start time and no
    ''' trailing line break.
    ''' </summary>
    Private Function GetStartMessage() As String
        Dim sb As New StringBuilder

        If _IsOutlookOffline Then
            sb.AppendLine(_MessageOutlookOffline)
        Else
            sb.AppendLine(_MessageOutlookOnline)
        End If

        If _CountAttachmentColumns = 0 Then
            sb.AppendLine(_MessageNoAttachmentColumns)
        End If

        If _ExistsColumnPasswordAndAttachments Then
            sb.AppendLine(_ErrorPasswordAttachment)
        End If

        If chkTestrun.Checked Then
            sb.Append(_StartTestrun & " " & _StartTime.ToString)
        Else
            sb.Append(_StartVersand & " " & _StartTime.ToString)
        End If

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Appends the end time to the current contents of tboHinweise rather than replacing them, so
    ''' notes gathered during the run stay above the closing line. Test runs and real runs differ
    ''' only in the label text.
    ''' </summary>
    Private Function GetEndMessage() As String
        Dim message As String

        If chkTestrun.Checked Then
            message = tboHinweise.Text & Environment.NewLine & _EndTestrun & " " & _EndTime.ToString
        Else
            message = tboHinweise.Text & Environment.NewLine & _EndVersand & " " & _EndTime.ToString
        End If

        Return message
    End Function
    ''' <summary>
    ''' Creates an Outlook task that summarises the run: how many mails were sent, how many were
    ''' not, and the collected error text. In a test run the subject gets the test-run prefix. Any
    ''' failure is shown in a message box and not rethrown.
    ''' </summary>
    Public Sub CreateNewTask()
        Try
            Dim oTask As New clsNewTask()

            If chkTestrun.Checked Then
                oTask.Subject = _Testrun & _Versand
            Else
                oTask.Subject = _Versand
            End If

            oTask.BodyText = _AnzahlOK & " " & _CountSendMails.ToString &
                             Environment.NewLine & _AnzahlNichtOK & " " & _CountNotSendMails.ToString &
                             Environment.NewLine & _ErrorSending & " " & Environment.NewLine & _ErrorMessage

            oTask.CreateNewTask()
        Catch ex As Exception
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Counts the recipient rows whose error column holds -1. The column is read as Short, so it
    ''' must hold a value that converts to Short, or Field throws.
    ''' </summary>
    Private Function GetProtocolErrors() As Integer
        Dim errors = From row In _dtRecipients
                     Where row.Field(Of Short)(_cColumnError) = -1

        Return errors.ToList.Count
    End Function
    ''' <summary>
    ''' Uses the same filter as GetProtocolErrors but returns the rows themselves.
    ''' CreateWorkbookWithErrorRecords uses them to export the failed recipients.
    ''' </summary>
    Private Function GetErrorRecords() As List(Of DataRow)
        Dim errorrows = From row In _dtRecipients
                        Where row.Field(Of Short)(_cColumnError) = -1

        Return errorrows.ToList
    End Function
    ''' <summary>
    ''' Exports the failed rows to a new visible Excel workbook and returns False if any step
    ''' throws. The values are read with the internal error-hint column name. Only after that is the
    ''' caption list changed, swapping that name for its display caption, so the header row shows
    ''' the readable name.
    ''' </summary>
    Private Function CreateWorkbookWithErrorRecords() As Boolean
        Dim returncode As Boolean = True

        Try
            Dim captions = GetCaptionsFromColumNames()
            ' The column count is taken before the caption swap. Remove followed by Add leaves the
            ' count the same when the error-hint column exists, so the value grid and the header
            ' row still line up.
            Dim countColumns = captions.Count

            Dim errorRecords = GetErrorRecords()
            Dim values = clsError.GetValuesFromErrorRecords(errorRecords, captions)

            captions.Remove(_cColumnErrorHint)
            captions.Add(_ColumnNameErrorHint)

            Dim oExportExcel As New clsExportExcel(True)
            oExportExcel.WriteCaptions(captions.ToArray)
            oExportExcel.WriteValues(values, errorRecords.Count, countColumns)
            oExportExcel.FormatCaptionsBold()
            oExportExcel.AutofitColumns()
            oExportExcel.ShowExcel()
        Catch ex As Exception
            returncode = False
        End Try

        Return returncode
    End Function
    ''' <summary>
    ''' Collects the names of all recipient columns except those IsAdditionalColumn flags, keeping
    ''' the DataTable's column order. The exported header and the exported values both rely on this
    ''' order.
    ''' </summary>
    Private Function GetCaptionsFromColumNames() As List(Of String)
        Dim captions As New List(Of String)

        For Each column As DataColumn In _dtRecipients.Columns
            If Not IsAdditionalColumn(column.ColumnName) Then
                captions.Add(column.ColumnName)
            End If
        Next

        Return captions
    End Function
    ''' <summary>
    ''' The comparison ignores case, so any spelling of the internal error-hint column name maps to
    ''' its display caption. Every other name is returned unchanged.
    ''' </summary>
    Private Function GetColumnName(ColumnName As String) As String
        Dim columnname_ As String

        If String.Compare(ColumnName, _cColumnErrorHint, True) = 0 Then
            columnname_ = _ColumnNameErrorHint
        Else
            columnname_ = ColumnName
        End If

        Return columnname_
    End Function
    ''' <summary>
    ''' Reports the run result. If the user's own address is present and passes IsValidEMailAddress,
    ''' the report goes out as a new mail, and in a test run the test-run HTML file is opened
    ''' afterwards. Otherwise the same text is written to a protocol file, which is then opened. The
    ''' mail and the file are never both produced.
    ''' </summary>
    Public Sub CreateAndShowProtocol(WorkbookWithErrorRecordsCreated As Boolean)
        Dim filenameProtocol As String
        Dim bodyText As String

        Try
            Dim filenamePrueflauf As String = Nothing

            Dim oNewMail As New clsNewMail()

            oNewMail.Email = GetEmailAddress()

            If chkTestrun.Checked Then
                ' The test-run HTML file is used only in a test run. In a real run
                ' filenamePrueflauf stays Nothing, so the Filename assignment inside the mail
                ' branch clears any attachment.
                filenamePrueflauf = GetFilenameTest("Serienmail_Prueflauf.html")

                oNewMail.Subject = _Testrun & _Versand
                oNewMail.Filename = filenamePrueflauf
            Else
                oNewMail.Subject = _Versand
            End If

            bodyText = GetMessageText(WorkbookWithErrorRecordsCreated)

            Dim newMailCreated = False

            If Not String.IsNullOrEmpty(oNewMail.Email) AndAlso IsValidEMailAddress(oNewMail.Email) Then
                newMailCreated = True

                oNewMail.BodyText = bodyText
                oNewMail.Filename = filenamePrueflauf

                oNewMail.CreateNewMail(False)

                If chkTestrun.Checked AndAlso
                        (Not String.IsNullOrEmpty(filenamePrueflauf)) AndAlso
                        (FileExists(filenamePrueflauf)) Then
                    ' The HTML file is opened only if it exists after the mail was created. A test
                    ' run that produced no file shows nothing extra.
                    ShowPrueflaufEmail(filenamePrueflauf)
                End If
            End If

            If Not newMailCreated Then
                ' This fallback is also reached when the mail address is empty or malformed. An
                ' empty protocol path leads to the error message rather than an attempt to write.
                filenameProtocol = GetFilenameProtocol()

                If Not String.IsNullOrEmpty(filenameProtocol) Then
                    If CreateProtocolFile(filenameProtocol, bodyText) Then
                        ShowProtocolFile(filenameProtocol)
                    End If
                Else
                    MessageBox.Show(My.Resources.frmSerienmailStrings.ErrorNoProtocolFile,
                                    _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sends one personalised mail for the recipient row with the given ID. It copies the current
    ''' template, placeholders, attachments and the copy, Cc and Bcc options into a clsSendEmail. It
    ''' returns False when the sender reports an error or something throws. Any error text is shown
    ''' once, in the Finally block.
    ''' </summary>
    Public Function SendTestEmail(ID As Integer) As Boolean
        Dim returncode As Boolean = True
        Dim errorMessage As String = Nothing
        Dim messageErrorTestemail As String = My.Resources.frmSerienmailStrings.ErrorMessageNoTestEmailFile

        Try
            Dim filenameTestemail As String = GetFilenameTest("Serienmail_Testemail.html")

            Dim oSendEmail As New clsSendEmail()

            oSendEmail.olMail = _Mail
            oSendEmail.LinksSubject = _LinksSubject
            oSendEmail.LinksText = _LinksText
            oSendEmail.EmailColumn = _EmailColumn
            oSendEmail.IDcolumn = _cColumnNameID
            oSendEmail.RowID = ID
            oSendEmail.Recipients = _dtRecipients
            oSendEmail.PlaceholderSubject = _PlaceholderSubject
            oSendEmail.PlaceholderText = _PlaceholderText
            oSendEmail.Attachments = _Attachments
            oSendEmail.CopyInSendObjects = chkCopy.Checked
            ' When password and attachment columns both exist, attachments are switched off for
            ' this send. This matches the warning added in GetStartMessage and GetMessageText.
            oSendEmail.IgnoreAttachments = _ExistsColumnPasswordAndAttachments
            oSendEmail.WithCc = chkCc.Checked
            oSendEmail.WithBcc = chkBcc.Checked
            oSendEmail.TestRun = False
            oSendEmail.FilenameTestmail = filenameTestemail

            oSendEmail.Send(True)

            If Not String.IsNullOrEmpty(oSendEmail.ErrorMessage) Then
                returncode = False
                errorMessage = oSendEmail.ErrorMessage
            End If

            ' The HTML copy is opened only when the sender marks it as newly written. Otherwise
            ' the missing-file message is set only when no file name could be built.
            If oSendEmail.IsHtmlFileNew Then
                ShowTestemail(filenameTestemail)
            Else
                If String.IsNullOrEmpty(filenameTestemail) Then
                    errorMessage = messageErrorTestemail
                End If
            End If

            oSendEmail = Nothing
        Catch ex As Exception
            returncode = False
            errorMessage = ex.Message
        Finally
            If Not String.IsNullOrEmpty(errorMessage) Then
                MessageBox.Show(errorMessage, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

        Return returncode
    End Function
    ''' <summary>
    ''' Opens the written test e-mail file with FollowHyperlink. A failure is shown together with
    ''' the exception text and does not reach the caller.
    ''' </summary>
    Private Sub ShowTestemail(FilenameTestEmail As String)
        Dim messageErrorPrueflauf As String = My.Resources.frmSerienmailStrings.ErrorTestEmail

        Try
            FollowHyperlink(FilenameTestEmail)
        Catch ex As Exception
            MessageBox.Show(messageErrorPrueflauf & ex.Message,
                            _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the test-run HTML file with FollowHyperlink, in the same way as ShowTestemail but with
    ''' its own error text.
    ''' </summary>
    Private Sub ShowPrueflaufEmail(FilenamePrueflaufEmail As String)
        Dim messageErrorPrueflauf As String = My.Resources.frmSerienmailStrings.ErrorEmailTestRun

        Try
            FollowHyperlink(FilenamePrueflaufEmail)
        Catch ex As Exception
            MessageBox.Show(messageErrorPrueflauf & ex.Message,
                            _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the full protocol text used for both the report mail and the protocol file. In order
    ''' it holds: sender, subject, Outlook state and option settings; then the workbook and data
    ''' source; then start and end times; then the counts; and last an error section. The error
    ''' section appears only when _ErrorMessage is not empty.
    ''' </summary>
    Private Function GetMessageText(WorkbookWithErrorRecordsCreated As Boolean) As String
        Dim sb As New StringBuilder

        Dim datasource As String
        Dim newInfo = My.Resources.frmSerienmailStrings.NewMailSubject
        Dim newWorkbook = My.Resources.frmSerienmailStrings.NewMailWorkbook
        Dim newMailDatasource = My.Resources.frmSerienmailStrings.NewMailDatasource
        Dim newMailSelected = My.Resources.frmSerienmailStrings.NewMailSelected
        Dim newMailLocked = My.Resources.frmSerienmailStrings.NewMailLocked

        Dim statusOutlook = My.Resources.frmSerienmailStrings.StatusOutlook
        Dim statusOnline = My.Resources.frmSerienmailStrings.StatusOnline
        Dim statusOffline = My.Resources.frmSerienmailStrings.StatusOffline
        Dim newMailCopy = My.Resources.frmSerienmailStrings.NewMailCopy
        Dim newMailYes = My.Resources.frmSerienmailStrings.NewMailYes
        Dim newMailNo = My.Resources.frmSerienmailStrings.NewMailNo

        Dim labelFromAccount = My.Resources.frmSerienmailStrings.FromAccount
        Dim newMailDelay = My.Resources.frmSerienmailStrings.NewMailDelay

        ' When the template is sent on behalf of someone, the From line shows that account,
        ' resolved to an SMTP address if possible. Otherwise it shows the user's own address.
        If Not String.IsNullOrEmpty(_Mail.SentOnBehalfOfName) Then
            sb.AppendLine(labelFromAccount & " " & GetFromAccount())
        Else
            sb.AppendLine(labelFromAccount & " " & GetEmailAddress())
        End If

        sb.AppendLine(newInfo & " " & _Mail.Subject.ToString)

        If _IsOutlookOffline Then
            sb.AppendLine(statusOutlook & " " & statusOffline)
        Else
            sb.AppendLine(statusOutlook & " " & statusOnline)
        End If

        sb.AppendLine(lblMaxAttachments.Text & ": " & _CountAttachmentColumns.ToString)

        ' The header-property count is listed only when e-mail headers are in use and either the
        ' edition is Professional or the demo is running.
        If _IsWithEmailHeader AndAlso (pEditionType = enEditionType.Professional _
            Or _IsDemoVersion) Then

            sb.AppendLine(lblMaxEmailHeaderProperties.Text & ": " & _CountEmailHeaderColumns.ToString)
        End If

        If chkCopy.Checked Then
            sb.AppendLine(newMailCopy & " " & newMailYes)
        Else
            sb.AppendLine(newMailCopy & " " & newMailNo)
        End If

        If chkCc.Checked Then
            sb.AppendLine(lblCc.Text & ": " & newMailYes)
        Else
            sb.AppendLine(lblCc.Text & ": " & newMailNo)
        End If

        If chkBcc.Checked Then
            sb.AppendLine(lblBcc.Text & ": " & newMailYes)
        Else
            sb.AppendLine(lblBcc.Text & ": " & newMailNo)
        End If

        If chkZeitversetzt.Checked Then
            ' For example, with nudRecords at 50 and nudMinutes at 10, this line reads the yes
            ' text followed by the label after text, 50, the records label, 10 and the minutes
            ' label.
            sb.AppendLine(newMailDelay & " " & newMailYes & ", " &
                          String.Format("{0} {1} {2} {3} {4}",
                                        lblZeitversetztNach.Text, nudRecords.Value,
                                        lblZeitversetztRecords.Text, nudMinutes.Value,
                                        lblZeitversetztMinuten.Text))
        Else
            sb.AppendLine(newMailDelay & " " & newMailNo)
        End If

        If _ExistsColumnPasswordAndAttachments Then
            sb.AppendLine(_ImportantHint & " " & _ErrorPasswordAttachmentProtocol)
        End If

        sb.AppendLine(String.Format("Version Add-In: {0}",
                My.Application.Info.Version.ToString))

        sb.AppendLine()
        sb.AppendLine(newWorkbook & " " & tboWorkbook.Text)

        ' A data source name ending in "$" is shown without that trailing character. Named ranges,
        ' which have no "$", are shown as they are.
        If _Datasource.EndsWith("$") Then
            datasource = CutRightCharacters(_Datasource, "$")
        Else
            datasource = _Datasource
        End If

        sb.AppendLine(newMailDatasource & " " & datasource)
        sb.AppendLine()

        If chkTestrun.Checked Then
            sb.AppendLine(_StartTestrun & " " & _StartTime.ToString)
            sb.AppendLine(_EndTestrun & " " & _EndTime.ToString)
        Else
            sb.AppendLine(_StartVersand & " " & _StartTime.ToString)
            sb.AppendLine(_EndVersand & " " & _EndTime.ToString)
        End If

        sb.AppendLine()
        sb.AppendLine(newMailSelected & " " & _CountSelectedRecords.ToString)
        sb.AppendLine(newMailLocked & " " & _CountErrorRecords.ToString)

        If chkTestrun.Checked Then
            sb.AppendLine(_AnzahlOKTestrun & " " & _CountSendMails.ToString)
            sb.AppendLine(_AnzahlNichtOKTestrun & " " & _CountNotSendMails.ToString)
        Else
            sb.AppendLine(_AnzahlOK & " " & _CountSendMails.ToString)
            sb.AppendLine(_AnzahlNichtOK & " " & _CountNotSendMails.ToString)
        End If

        ' The hints about the error workbook, an unknown name in the Outlook profile and a changed
        ' template mail are added only inside this error section. Each of them also depends on its
        ' own flag.
        If Not String.IsNullOrEmpty(_ErrorMessage) Then
            sb.AppendLine()
            sb.AppendLine(_ErrorSending)
            sb.AppendLine(_ErrorMessage)

            If WorkbookWithErrorRecordsCreated Then
                sb.AppendLine(_MessageWorkbookWithErrorRecords)
            End If

            If _CountErrorsUnknownName > 0 Then
                sb.AppendLine(_MessageOutlookProfile)
            End If

            If _ErrorMailHasChanged Then
                sb.AppendLine(_MessageMailHasChanged)
            End If
        End If

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Starts from SentOnBehalfOfName and replaces it with the sender's SMTP address when the mail
    ''' has a Sender and that address resolves to a non-empty string.
    ''' </summary>
    Private Function GetFromAccount() As String
        Dim fromAccount As String = String.Empty

        fromAccount = _Mail.SentOnBehalfOfName

        'get the smtp address of the sender of the mail
        If Not _Mail.Sender Is Nothing Then
            Dim sendername = GetSmtpEmailAddressOfSender(_Mail)

            If Not String.IsNullOrEmpty(sendername) Then
                fromAccount = sendername
            End If
        End If

        Return fromAccount
    End Function
    Private Sub SetOutlookOffline()
        Try
            'check if Outlook is online or offline
            Dim exchangeMode As Integer

            exchangeMode = Globals.ThisAddIn.Application _
                    .GetNamespace("MAPI") _
                    .ExchangeConnectionMode
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Disables the left-panel buttons of every page after the current one. For example, on page 2
    ''' of 5 the buttons numbered 3, 4 and 5 are disabled. Page 0 leaves all buttons as they are.
    ''' </summary>
    Private Sub DisableButtonsInLeftPanel()
        If _PageNumber > 0 Then
            For counter = _PageNumber + 1 To _PageCount
                Me.tlb_sample.Controls(_cButton & counter.ToString).Enabled = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs the hidden-row check only once per data source. The flag takes the check's result, so a
    ''' failed check is tried again next time. MarkUnvisibleRecords runs in both cases, and after a
    ''' failure it finds no hidden rows to mark.
    ''' </summary>
    Private Sub UnvisibleRecordsExcel()
        If Not _AlreadyCheckedForUnvisibleRows Then
            _AlreadyCheckedForUnvisibleRows = CheckForUnvisibleRows()
            MarkUnvisibleRecords()
        End If
    End Sub
    ''' <summary>
    ''' Opens the workbook through clsExcel and reads the row numbers hidden in Excel. It uses the
    ''' selected worksheet when the first tab is active, otherwise the selected named range. It
    ''' returns True only when both the range lookup and the hidden-row lookup succeed, and then
    ''' stores the numbers in _UnvisibleRecords.
    ''' </summary>
    Private Function CheckForUnvisibleRows() As Boolean
        _UnvisibleRecords = Nothing
        Dim returncode As Boolean
        Dim oUnvisibleRows As New clsExcel()

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim sheetname As String

            With oUnvisibleRows
                .Filename = tboWorkbook.Text
                If tc_table.SelectedIndex = 0 Then
                    If lboWorksheets.SelectedIndex >= 0 Then
                        sheetname = lboWorksheets.SelectedValue.ToString & "$"

                        If sheetname.EndsWith("$") Then
                            .WorksheetName = CutRightCharacters(_Datasource, "$")
                        Else
                            .WorksheetName = sheetname
                        End If
                    End If
                Else
                    If lboNamedRanges.SelectedIndex >= 0 Then
                        .NameOfCells = lboNamedRanges.SelectedValue.ToString
                    End If
                End If

                Try
                    If .GetRangeOfRecords AndAlso .GetUnvisibleRecods() Then
                        _UnvisibleRecords = .UnvisibleRecords

                        returncode = True
                    End If
                Finally
                    .CloseWorkbook()
                End Try
            End With

            ' The wait cursor is reset on both the normal path and the exception path, so the form
            ' never keeps the busy cursor.
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)
            returncode = False
        End Try

        Return returncode
    End Function
    ''' <summary>
    ''' Treats each stored number as a 1-based record position. It clears both the Excel-visible and
    ''' the send flags of that row and counts it. For example, the value 3 marks _dtRecipients row
    ''' index 2. Numbers larger than the row count are skipped.
    ''' </summary>
    Private Sub MarkUnvisibleRecords()
        Dim countRecords As Integer = _dtRecipients.Rows.Count

        _CountUnvisibleRecordsExcel = 0

        If Not _UnvisibleRecords Is Nothing Then
            For counter = 0 To _UnvisibleRecords.Count - 1
                If _UnvisibleRecords.Item(counter) <= countRecords Then
                    Dim R As DataRow = _dtRecipients.Rows.Item(_UnvisibleRecords.Item(counter) - 1)

                    R.Item(_cColumnExcelVisible) = False
                    R.Item(_cColumnVersenden) = False
                    _CountUnvisibleRecordsExcel += 1
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Resets state that depends on the data source: hidden rows are checked again, the Cc and Bcc
    ''' columns are treated as absent with their controls disabled, and the selection combo returns
    ''' to its first entry.
    ''' </summary>
    Private Sub InitializeAfterChangingDatasource()
        _AlreadyCheckedForUnvisibleRows = False
        _ExistsColumnCc = False
        _ExistsColumnBcc = False
        DisableCcBccControls()
        cboSelection.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Lets the user limit sending to a range of record positions. The range first defaults to
    ''' every row, so a cancelled dialog leaves it covering the whole table and changes no send
    ''' flags. With one row or none, only an information message is shown.
    ''' </summary>
    Private Sub OpenFormFilterRecords()
        Dim messageErrorNoFilter As String = My.Resources.frmSerienmailStrings.ErrorNoFilter


        _FromRecordNumber = 1
        _ToRecordNumber = _dtRecipients.Rows.Count

        If _ToRecordNumber > 1 Then
            Dim oFilterRecords As New frmFilterRecords()

            oFilterRecords.Filename = tboWorkbook.Text
            If _Datasource.EndsWith("$") Then
                oFilterRecords.Datasource = CutRightCharacters(_Datasource, "$")
            Else
                oFilterRecords.Datasource = _Datasource
            End If

            _FromRecordNumber = 1
            _ToRecordNumber = _dtRecipients.Rows.Count

            oFilterRecords.CountRecords = _ToRecordNumber

            If oFilterRecords.ShowDialog = DialogResult.OK Then
                _FromRecordNumber = oFilterRecords.FromRecordNumber
                _ToRecordNumber = oFilterRecords.ToRecordNumber

                ChangeStatusByRecordNumber()
            End If

            oFilterRecords.Dispose()

            oFilterRecords = Nothing
        Else
            MessageBox.Show(messageErrorNoFilter,
                                _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the send flag of every row from its 1-based position. Rows with the error flag
    ''' are never selected. For example, a range of 3 to 5 over 10 clean rows selects rows 3, 4 and
    ''' 5 and clears the rest. The grid and the selected count are then refreshed.
    ''' </summary>
    Private Sub ChangeStatusByRecordNumber()
        Try
            Dim countRows As Integer = 0
            With _dtRecipients
                For Each R As DataRow In _dtRecipients.Rows
                    countRows += 1

                    If R.Item(_cColumnError) Then
                        R.Item(_cColumnVersenden) = False
                    Else
                        If countRows >= _FromRecordNumber AndAlso
                            countRows <= _ToRecordNumber Then

                            R.Item(_cColumnVersenden) = True
                        Else
                            R.Item(_cColumnVersenden) = False
                        End If
                    End If
                Next

                dgvRecipients.Refresh()
                CountSelectedRecords()
                tboSelected2.Text = _CountSelectedRecords.ToString

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Checks one address or a list. Without the delimiter, the value must pass the quick shape
    ''' check and then IsValidEMailAddress. With the delimiter, every part is checked. Empty or
    ''' Nothing counts as invalid.
    ''' </summary>
    Private Function CheckEmailAddress(EmailAddress As String, Delimiter As Char) As Boolean
        Dim mailaddressOK As Boolean = True

        If Not String.IsNullOrEmpty(EmailAddress) Then

            If EmailAddress.IndexOf(Delimiter) = -1 Then
                'check first if an emailadress could be ok
                If FirstEmailAddressCheck(EmailAddress) Then
                    'check if emailadress is valid
                    mailaddressOK = IsValidEMailAddress(EmailAddress)
                Else
                    mailaddressOK = False
                End If
            Else
                mailaddressOK = CheckMultipleEmailAdresses(EmailAddress, Delimiter)
            End If
        Else
            mailaddressOK = False
        End If

        Return mailaddressOK
    End Function
    ''' <summary>
    ''' Splits on the delimiter and checks each trimmed part in turn, stopping at the first failure.
    ''' An empty part, as left by a trailing delimiter, has no "@" and fails the quick check, so the
    ''' whole list fails.
    ''' </summary>
    Private Function CheckMultipleEmailAdresses(EmailAddress As String, Delimiter As Char) As Boolean
        Dim mailaddressOK As Boolean = True
        Dim Mails As String() = EmailAddress.Split(Delimiter)
        Dim FirstMail As Integer
        Dim LastMail As Integer

        If Mails.Length > 0 Then
            FirstMail = Mails.GetLowerBound(0)
            LastMail = Mails.GetUpperBound(0)

            For counter = FirstMail To LastMail
                If FirstEmailAddressCheck(Mails(counter).Trim) Then
                    mailaddressOK = IsValidEMailAddress(Mails(counter).Trim)
                Else
                    mailaddressOK = False
                End If

                If Not mailaddressOK Then
                    Exit For
                End If
            Next
        End If

        Return mailaddressOK
    End Function
    Private Function FirstEmailAddressCheck(EmailAddress As String) As Boolean
        Dim mailAddressOK As Boolean

        Dim positionFirstAt As Integer = EmailAddress.IndexOf("@"c)
        Dim positionLastPoint As Integer = EmailAddress.LastIndexOf("."c)

        'check if any part of the emailadress does not fit
        If positionFirstAt > 0 Then
            'check if postfix is ok
            If positionLastPoint >= (positionFirstAt + 1) + 1 AndAlso
                             positionLastPoint <= EmailAddress.Length - 3 Then

                'probable a valid email address 
                mailAddressOK = True
            End If
        End If

        Return mailAddressOK
    End Function
    ''' <summary>
    ''' Builds a protocol file name stamped to the minute, so two protocols written in the same
    ''' minute share a name. It prefers a folder named after the application inside the personal
    ''' folder, but only when the personal folder differs from the user profile and that subfolder
    ''' exists. Otherwise it uses the temp path.
    ''' </summary>
    Private Function GetFilenameProtocol() As String
        Dim oldFolder As String
        Dim filenameProtocol As String = Nothing
        Dim worklogFilename As String = Now.ToString("yyyyMMdd_HHmm") & "_Serienmail.txt"

        Dim systemFolder = GetFolderUserProfile()

        Dim personalFolder As String = GetPersonalFolder()

        If String.Compare(personalFolder, systemFolder, True) <> 0 Then
            Try
                oldFolder = Path.Combine(personalFolder, _cApplication)

                If DirectoryExists(oldFolder) Then
                    filenameProtocol = Path.Combine(oldFolder, worklogFilename)
                End If
            Catch ex As Exception
            End Try
        End If

        Try
            If String.IsNullOrEmpty(filenameProtocol) Then
                filenameProtocol = Path.Combine(Path.GetTempPath(), worklogFilename)
            End If
        Catch ex As Exception
        End Try

        Return filenameProtocol
    End Function
    ''' <summary>
    ''' Uses the same folder choice as GetFilenameProtocol but keeps the given file name unchanged.
    ''' Repeated test mails or test runs therefore overwrite the same file.
    ''' </summary>
    Private Function GetFilenameTest(FilenameWithoutDirectory As String) As String
        Dim oldFolder As String
        Dim FilenameProtocol As String = Nothing

        Dim systemFolder As String = GetFolderUserProfile()

        Dim personalFolder As String = GetPersonalFolder()

        If String.Compare(personalFolder, systemFolder, True) <> 0 Then
            Try
                oldFolder = Path.Combine(personalFolder, _cApplication)

                If DirectoryExists(oldFolder) Then
                    FilenameProtocol = Path.Combine(oldFolder, FilenameWithoutDirectory)
                End If
            Catch ex As Exception
            End Try
        End If

        If String.IsNullOrEmpty(FilenameProtocol) Then
            FilenameProtocol = Path.Combine(Path.GetTempPath(), FilenameWithoutDirectory)
        End If

        Return FilenameProtocol
    End Function
    ''' <summary>
    ''' Writes the protocol text through clsProtocolFile and returns its success flag. On failure it
    ''' shows an error before returning False, so the caller only has to skip opening the file.
    ''' </summary>
    Private Function CreateProtocolFile(FilenameProtocol As String, MessageText As String) As Boolean
        Dim oProtocol As New clsProtocolFile

        oProtocol.Filename = FilenameProtocol
        oProtocol.FileContents = MessageText

        Dim success = oProtocol.WriteProtocolFile()

        If Not success Then
            MessageBox.Show(String.Format(_ErrorMessage, oProtocol),
                            _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return success
    End Function
    ''' <summary>
    ''' Opens the protocol file with FollowHyperlink. A failure message includes the file path and
    ''' the exception text.
    ''' </summary>
    Private Sub ShowProtocolFile(FilenameProtocol As String)
        Dim errorMessage = My.Resources.frmSerienmailStrings.ErrorDisplayProtocolFile

        Try
            FollowHyperlink(FilenameProtocol)
        Catch ex As Exception
            MessageBox.Show(String.Format(errorMessage, FilenameProtocol) & ex.Message,
                            _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the workbook path, the data source and the optional placeholders, joined by ";", as
    ''' user properties on the template mail and then saves it. Any exception is swallowed, so a
    ''' failed draft save gives no message.
    ''' </summary>
    Private Sub SaveMailAsDraft()
        Try
            WriteUserPropertyText(_Mail, _cSerienmailWorkbook, tboWorkbook.Text)
            WriteUserPropertyText(_Mail, _cSerienmailDatasource, _Datasource)

            If Not _PlaceholderText Is Nothing Then
                Dim placeholderTexte As List(Of String) = GetOptionalPlaceholders()

                If Not placeholderTexte Is Nothing AndAlso placeholderTexte.Count >= 0 Then
                    WriteUserPropertyText(_Mail, _cSerienmailOptionalPlaceholders, String.Join(";", placeholderTexte))
                End If
            End If

            _Mail.Save()
        Catch ex As Exception
        End Try
    End Sub
    Private Function GetOptionalPlaceholders() As List(Of String)
        Return _PlaceholderText.GetOptionalPlaceholders()
    End Function
#End Region

#Region "Events"
    ''' <summary>
    ''' Sets the window title, with the demo suffix for demo or invalid licences. It then loads the
    ''' culture, the selection combo and the registry settings, shows the first panel and counts the
    ''' pages. The panel count sets _PageCount, which DisableButtonsInLeftPanel relies on.
    ''' </summary>
    Private Sub frmSerienmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim windowsTitle As String = _cApplication

            'Demoversion
            If pLicenseState = modDefinitions.enLicenseState.Demo OrElse
                    pLicenseState = modDefinitions.enLicenseState.NotValid Then

                _IsDemoVersion = True
                windowsTitle &= My.Resources.frmSerienmailStrings.DemoVersion
            Else
                _IsDemoVersion = False
            End If

            Me.Text = windowsTitle

            CheckCurrentUiCulture()
            FillComboboxSelection()
            CheckRegistryKeyEmailHeader()

            p_container.Controls("p_1").BringToFront()

            Dim control As Control

            ' Every Panel directly inside p_container counts as one page, so adding a panel there
            ' raises the page count.
            For Each control In p_container.Controls
                If TypeOf control Is Panel Then
                    _PageCount += 1
                End If
            Next

            GetRegistryKeys()
            PreparePanelWorkbook()

            _EmailDelimiter = ";"c
            ' The last used workbook is reopened only when the template mail carries no saved
            ' workbook property. A draft saved by SaveMailAsDraft therefore takes priority over
            ' the stored setting.
            If Not ExistsUserPropertyWorkbook() Then
                'nur wenn keine Mail als Vorlage übergeben kann versucht werden, die  letzte vewendete Datenquelle zu öffnen
                GetLastWorkbook()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the workbook only if page 2 was reached. It saves the data source only if page 3 was
    ''' reached, storing it as a worksheet when the first tab is active and as a named range
    ''' otherwise.
    ''' </summary>
    Private Sub frmSerienmail_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If _PageNumber >= 2 Then
            My.Settings.Workbook = tboWorkbook.Text

            If _PageNumber >= 3 Then
                If tc_table.SelectedIndex = 0 Then
                    My.Settings.WorksheetSelected = True
                    My.Settings.Worksheet = _Datasource
                Else
                    My.Settings.WorksheetSelected = False
                    My.Settings.NamedRange = _Datasource
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The page number is the single character at index 2 of the button name, so b_3 gives page 3.
    ''' Names with more digits would be cut to their first digit.
    ''' </summary>
    Private Sub b_Click(sender As Object, e As EventArgs) Handles b_1.Click, b_2.Click, b_5.Click, b_4.Click, b_3.Click
        _PageNumber = Integer.Parse(CType(sender, Control).Name.Substring(2, 1))
        UpdateUI()
        DisableButtonsInLeftPanel()
    End Sub
#End Region

End Class

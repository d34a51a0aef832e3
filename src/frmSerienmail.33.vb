Partial Public Class frmSerienmail

#Region "Methods"
    ''' <summary>
    ''' send all mails in seperate thread 
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SendEmails() As Boolean
        Dim Success As Boolean = True
        ' pSendingEmails makes b_cancel ask before stopping instead of closing the form. Finally
        ' always clears it again.
        pSendingEmails = True
        pIsSendingCancelled = False
        _ErrorMessage = Nothing
        _CountSendMails = 0

        Try
            ' get start time 
            _StartTime = Now()

            ' prepare start - messages 
            _StartMessage = GetStartMessage()
            ' Kept in _StartMessage because each progress update rewrites the status box starting
            ' from it.
            tboHinweise.Text = _StartMessage

            ' initialize clsSendEmail class
            _send = New clsSendEmail()
            With _send
                ' SendTestEmail uses the same template, placeholders, links and attachments, so
                ' all of them must be prepared by step 3.
                .olMail = _Mail
                .LinksSubject = _LinksSubject
                .LinksText = _LinksText
                .EmailColumn = _EmailColumn
                .IDcolumn = _cColumnNameID
                .Recipients = _dtRecipients
                .PlaceholderSubject = _PlaceholderSubject
                .PlaceholderText = _PlaceholderText
                .Attachments = _Attachments
                .CopyInSendObjects = chkCopy.Checked
                .TestRun = chkTestrun.Checked
                .WithCc = chkCc.Checked
                .WithBcc = chkBcc.Checked

                ' delay sending emails or sending all emails simultaniously ?
                If (chkZeitversetzt.Checked) Then
                    ' delay sending , after any record a pause interval set
                    .DelayAfterRecords = System.Convert.ToInt32(nudRecords.Value)
                    .DelayInMinutes = System.Convert.ToInt32(nudMinutes.Value)
                End If

                ' send all mails 
                .Send(False)

                ' Counters are read after Send returns. A non-empty ErrorMessage marks the run as
                ' failed, but the counts are still reported.
                _CountSendMails = .CountSendmails
                _CountNotSendMails = .CountErrors

                ' set errormessage , if an email could not be send 
                If (String.IsNullOrEmpty(.ErrorMessage) = False) Then
                    Success = False
                    _ErrorMessage = .ErrorMessage
                End If

                ' get end time 
                _EndTime = Now()
                ' Appends to the current status text, which ItemSend left as the start message
                ' plus the last progress line.
                tboHinweise.Text = GetEndMessage()
            End With
        Catch ex As Exception
            _ErrorMessage = ex.Message
            Success = False
        Finally
            pSendingEmails = False
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Case-sensitive substring match on the column name: "Privat-E-Mail" matches through "E-Mail",
    ''' while "email" matches none. The value must also be a valid address.
    ''' </summary>
    Private Function LookForEMailColumn(ColumnName As String, Value As String) As Boolean
        ' look for a common mail-column 
        ' Possible column names 
        Dim PossibleEmailColumns As String() = New String() {"E-Mail", "EMail", "Mail", "Empfänger"}
        Dim EmailFound As Boolean = False

        For Index As Integer = PossibleEmailColumns.GetLowerBound(0) To PossibleEmailColumns.GetUpperBound(0)
            ' does the column name contains a possible email-column name ? 
            If (ColumnName.IndexOf(PossibleEmailColumns(Index)) >= 0) AndAlso (clsFunctions.IsValidEMailAddress(Value)) Then
                ' column name contains a possible email-column-name
                ' and the current value contains a valid email address 
                EmailFound = True
                Exit For
            End If
        Next

        Return EmailFound
    End Function

    ''' <summary>
    ''' The Outlook state goes on the first line, the start label and time on the second.
    ''' </summary>
    Private Function GetStartMessage() As String
        Dim Output As New Text.StringBuilder

        ' outlook offline /online 
        If (_IsOutlookOffline) Then
            Output.Append(_MesssageOutlookOffline)
        Else
            Output.Append(_MesssageOutlookOnline)
        End If
        Output.Append(Environment.NewLine)

        ' is it testrun only ? 
        If (chkTestrun.Checked) Then
            Output.Append(_StartTestrun & " " & _StartTime.ToString())
        Else
            Output.Append(_StartVersand & " " & _StartTime.ToString())
        End If

        Return Output.ToString()
    End Function

    ''' <summary>
    ''' Builds on the text already in the status box rather than on _StartMessage, so the last
    ''' progress line stays visible.
    ''' </summary>
    Private Function GetEndMessage() As String
        Dim Output As String

        ' is it testrun only ? 
        If (chkTestrun.Checked) Then
            Output = tboHinweise.Text & Environment.NewLine & _EndTestrun & _EndTime.ToString()
        Else
            Output = tboHinweise.Text & Environment.NewLine & _EndVersand & _EndTime.ToString()
        End If

        Return Output
    End Function

    ''' <summary>
    ''' On a dry run the task subject gets the test-run prefix. The body lists sent and failed
    ''' counts and the error text, which may be empty.
    ''' </summary>
    Public Sub CreateNewTask()
        Try
            Dim Task As New clsNewTask()

            ' set subject 
            If (chkTestrun.Checked = True) Then
                'Testlauf: Serienmail if testrun only 
                Task.Subject = _Testrun & _Versand
            Else
                Task.Subject = _Versand
            End If

            Task.BodyText = _AnzahlOK & _cBlank & _CountSendMails.ToString() & Environment.NewLine &
                            _AnzahlNichtOK & _cBlank & _CountNotSendMails.ToString() & Environment.NewLine &
                            _ErrorSending & _cBlank & Environment.NewLine &
                            _ErrorMessage

            ' create new task 
            Task.CreateNewTask()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the report mail to the user's own address. On a test run the HTML file from the
    ''' personal folder is handed to the report and then opened, but only if it exists. Without an
    ''' own address an error is shown and no report mail is created, yet the HTML file is still
    ''' opened.
    ''' </summary>
    Public Sub CreateNewEmail()
        Try
            Dim SendOwnerMail As clsNewMail
            ' A fixed name, so every dry run reuses the same file.
            Dim FilenamePrueflauf As String = IO.Path.Combine(clsFunctions.GetPersonalFolder(), "Serienmail_Prueflauf.html")

            ' setup new mailobject  , used to inform mail account owner , with a short report of the sending process
            SendOwnerMail = New clsNewMail()

            ' set email address , settings from owners mail-account 
            SendOwnerMail.Email = GetEmailAddress()

            ' set subject 
            If (chkTestrun.Checked = True) Then
                'Testlauf: Serienmail if testrun only 
                SendOwnerMail.Subject = _Testrun & _Versand
                ' show sending as html-file , because the attachments and inline objects not detected in testmail 
                SendOwnerMail.Filename = FilenamePrueflauf
            Else
                SendOwnerMail.Subject = _Versand
            End If
            SendOwnerMail.BodyText = GetMessageTextForNewMail()

            If Not (String.IsNullOrEmpty(SendOwnerMail.Email)) Then
                ' create new email and didplay it  
                SendOwnerMail.CreateNewMail(False)
            Else
                MessageBox.Show(My.Resources.frmSerienmailStrings.ErrorMessageNoOwnEmailAddress, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            If (chkTestrun.Checked) AndAlso (String.IsNullOrEmpty(FilenamePrueflauf) = False) AndAlso (clsFunctions.FileExists(FilenamePrueflauf)) Then
                ShowPrueflaufEmail(FilenamePrueflauf)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one mail for the row with the given ID value, using the current Cc, Bcc and copy
    ''' options, with TestRun off. On success the HTML copy is opened. Any error is shown once, in
    ''' Finally.
    ''' </summary>
    Public Function SendTestEmail(ID As Integer) As Boolean
        Dim Success As Boolean = True
        Dim ErrorMessage As String = Nothing

        Try
            ' show test-email in html mode 
            Dim FilenameTestEmail As String = IO.Path.Combine(clsFunctions.GetPersonalFolder(), "Serienmail_Testemail.html")
            Dim MailTest As New clsSendEmail()

            ' set properties for using different objects in sending mailclass 
            With MailTest
                .olMail = _Mail
                .LinksSubject = _LinksSubject
                .LinksText = _LinksText
                .EmailColumn = _EmailColumn
                .IDcolumn = _cColumnNameID
                ' The ID column value of the row, not its position in the grid.
                .RowID = ID
                .Recipients = _dtRecipients
                .PlaceholderSubject = _PlaceholderSubject
                .PlaceholderText = _PlaceholderText
                .Attachments = _Attachments
                .CopyInSendObjects = chkCopy.Checked
                .WithCc = chkCc.Checked
                .WithBcc = chkBcc.Checked
                .TestRun = False
                .FilenameTestmail = FilenameTestEmail

                ' send only  one mail as  testmail 
                .Send(True)

                ' was the eMail not sended , because of some errors ? 
                If (String.IsNullOrEmpty(.ErrorMessage) = False) Then
                    ' yes 
                    Success = False
                    ErrorMessage = .ErrorMessage
                Else
                    ShowTestemail(FilenameTestEmail)
                End If
            End With

            MailTest = Nothing
        Catch ex As Exception
            Success = False
            ErrorMessage = ex.Message
        Finally
            ' was an error occurred , the show error message 
            If (String.IsNullOrEmpty(ErrorMessage) = False) Then
                MessageBox.Show(ErrorMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Opens the file with the program associated with it. A failure only shows a message.
    ''' </summary>
    Private Sub ShowTestemail(FilenameTestEmail As String)
        Dim ErrorMessage As String = My.Resources.frmSerienmailStrings.ErrorTestEmail

        Try
            clsFunctions.FollowHyperlink(FilenameTestEmail)
        Catch ex As Exception
            MessageBox.Show(ErrorMessage & ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ShowPrueflaufEmail(FilenamePrueflaufEmail As String)
        Dim ErrorMessage As String = My.Resources.frmSerienmailStrings.ErrorEmailTestRun

        Try
            clsFunctions.FollowHyperlink(FilenamePrueflaufEmail)
        Catch ex As Exception
            MessageBox.Show(ErrorMessage & ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Report body: subject, Outlook state, options, workbook and data source, start and end times,
    ''' counters, then the error text if there is one.
    ''' </summary>
    Private Function GetMessageTextForNewMail() As String
        Dim Output As New Text.StringBuilder
        Dim DatasourceShortend As String
        Dim NewMailSubject As String = My.Resources.frmSerienmailStrings.NewMailSubject
        Dim NewMailWorkbook As String = My.Resources.frmSerienmailStrings.NewMailWorkbook
        Dim NewMailDatasource As String = My.Resources.frmSerienmailStrings.NewMailDatasource
        Dim NewMailSelected As String = My.Resources.frmSerienmailStrings.NewMailSelected
        Dim NewMailLocked As String = My.Resources.frmSerienmailStrings.NewMailLocked
        Dim NewMailCopy As String = My.Resources.frmSerienmailStrings.NewMailCopy
        Dim NewMailYes As String = My.Resources.frmSerienmailStrings.NewMailYes
        Dim NewMailNo As String = My.Resources.frmSerienmailStrings.NewMailNo
        Dim NewMailDelay As String = My.Resources.frmSerienmailStrings.NewMailDelay

        ' add subject
        Output.Append(NewMailSubject & _cBlank & _Mail.Subject.ToString())
        Output.AppendLine()

        ' Outlook online / offline
        If (_IsOutlookOffline) Then
            Output.AppendLine("Status Outlook: Offline")
        Else
            Output.AppendLine("Status Outlook: Online")
        End If

        ' copy in send object ?
        If (chkCopy.Checked) Then
            Output.AppendLine(NewMailCopy & _cBlank & NewMailYes)
        Else
            Output.AppendLine(NewMailCopy & _cBlank & NewMailNo)
        End If

        ' delay sending records alltogether or delayed , continouls 
        If (chkZeitversetzt.Checked) Then
            ' Reuses the three label texts of the delay option, so the line reads like the option
            ' on screen, with both numbers inserted.
            Output.AppendLine(NewMailDelay & _cBlank & NewMailYes & ", " & String.Format("{0} {1} {2} {3} {4}", lblZeitversetztNach.Text, nudRecords.Value, lblZeitversetztRecords.Text, nudMinutes.Value, lblZeitversetztMinuten.Text))
        Else
            Output.AppendLine(NewMailDelay & _cBlank & NewMailNo)
        End If

        ' add all  datasource information
        Output.AppendLine()
        Output.AppendLine(NewMailWorkbook & _cBlank & tboWorkbook.Text)
        ' The worksheet "$" is dropped, as on the last panel.
        If (_Datasource.EndsWith(_cCodeWorksheet)) Then
            DatasourceShortend = clsFunctions.CutRightCharacters(_Datasource, _cCodeWorksheet)
        Else
            DatasourceShortend = _Datasource
        End If
        Output.AppendLine(NewMailDatasource & _cBlank & DatasourceShortend)

        ' add all timestamps ...
        Output.AppendLine()
        If (chkTestrun.Checked) Then
            Output.AppendLine(_StartTestrun & _cBlank & _StartTime.ToString())
            Output.AppendLine(_EndTestrun & _cBlank & _EndTime.ToString())
        Else
            Output.AppendLine(_StartVersand & _cBlank & _StartTime.ToString())
            Output.AppendLine(_EndVersand & _cBlank & _EndTime.ToString())
        End If

        ' ... and all counters
        Output.AppendLine()
        ' The selected and locked counts are the ones from the last count before sending.
        Output.AppendLine(NewMailSelected & _cBlank & _CountSelectedRecords.ToString())
        Output.AppendLine(NewMailLocked & _cBlank & _CountErrorRecords.ToString())
        If (chkTestrun.Checked) Then
            Output.AppendLine(_AnzahlOKTestrun & _cBlank & _CountSendMails.ToString())
            Output.AppendLine(_AnzahlNichtOKTestrun & _cBlank & _CountNotSendMails.ToString())
        Else
            Output.AppendLine(_AnzahlOK & _cBlank & _CountSendMails.ToString())
            Output.AppendLine(_AnzahlNichtOK & _cBlank & _CountNotSendMails.ToString())
        End If

        ' add error message if one occurred while sending email 
        If Not (String.IsNullOrEmpty(_ErrorMessage)) Then
            Output.AppendLine()
            Output.AppendLine(_ErrorSending)
            Output.AppendLine(_ErrorMessage)
        End If

        Return Output.ToString()
    End Function

    Private Sub SetOutlookOffline()
        Try
            Dim ConnectMode As Microsoft.Office.Interop.Outlook.OlExchangeConnectionMode = Globals.ThisAddIn.Application.GetNamespace("MAPI").ExchangeConnectionMode
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Example: on step 3 of 6, buttons b_4 to b_6 are disabled. b_next enables each step again
    ''' once it validates.
    ''' </summary>
    Private Sub DisableButtonsInLeftPanel()
        ' disable all buttons in left-panel , therefore only back previouse steps allowed 
        If (_PageNumber > 0) Then
            For Counter As Integer = _PageNumber + 1 To _PageCount
                tlb_sample.Controls(_cButton & Counter.ToString()).Enabled = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the workbook only until one check succeeds, so a failed check is retried next time.
    ''' MarkUnvisibleRecords also runs after a failure, and then only resets the counter.
    ''' </summary>
    Private Sub UnvisibleRecordsExcel()
        ' is it first time ? 
        If (Not _AlreadyCheckedForUnvisibleRows) Then
            ' Yes , try to check for hidden cells in workbook 
            _AlreadyCheckedForUnvisibleRows = CheckForUnvisibleRows()
            ' mark all recod ids in DataTable , wich are not visible 
            MarkUnvisibleRecords()
        End If
    End Sub

    ''' <summary>
    ''' Opens the workbook to find hidden rows in the selected sheet or named range. Returns True
    ''' only when both the range and the hidden rows were read.
    ''' </summary>
    Private Function CheckForUnvisibleRows() As Boolean
        Dim Success As Boolean

        _UnvisibleRecords = Nothing

        Dim Workbook As New clsExcel()
        Try
            ' The wait cursor is reset on both the success and the error path.
            Cursor.Current = Cursors.WaitCursor
            With Workbook
                Dim Datasource As String

                .Filename = tboWorkbook.Text

                ' change datasource , when datasource is worksheet 
                If (tc_table.SelectedIndex = 0) Then
                    ' is a worksheet selected ? 
                    If (lboWorksheets.SelectedIndex >= 0) Then
                        ' yes 
                        Datasource = lboWorksheets.SelectedValue.ToString() & "$"

                        ' is it a worksheet ? 
                        If (Datasource.EndsWith(_cCodeWorksheet)) Then
                            ' yes , drop worksheetspecific code 
                            .WorksheetName = clsFunctions.CutRightCharacters(_Datasource, _cCodeWorksheet)
                        Else
                            ' namend range 
                            .WorksheetName = Datasource
                        End If
                    End If
                Else
                    ' is a namend range selected ?
                    If (lboNamedRanges.SelectedIndex >= 0) Then
                        .NameOfCells = lboNamedRanges.SelectedValue.ToString()
                    End If
                End If

                ' get range, and search for hidden records 
                Try
                    If (.GetRangeOfRecords AndAlso .GetUnvisibleRecods()) Then
                        _UnvisibleRecords = .UnvisibleRecords
                        Success = True
                    End If
                Finally
                    .CloseWorkbook()
                End Try
            End With

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Success = False
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Row numbers are one-based relative to the data, so the value 3 marks Rows(2). Numbers beyond
    ''' the loaded rows are skipped, e.g. hidden rows past the demo limit of 10. Hidden rows are
    ''' deselected as well as flagged.
    ''' </summary>
    Private Sub MarkUnvisibleRecords()
        Dim CountRows As Integer
        Dim DataRow As DataRow

        CountRows = _dtRecipients.Rows.Count

        ' initialize variable 
        _CountUnvisibleRecordsExcel = 0

        ' are any record invisible ? 
        If (_UnvisibleRecords IsNot Nothing) Then
            ' yes , try to set all rowids in datatable which  are unvisible in sceen   
            For Index As Integer = 0 To _UnvisibleRecords.Count - 1
                If (_UnvisibleRecords(Index) <= CountRows) Then
                    DataRow = _dtRecipients.Rows(_UnvisibleRecords(Index) - 1)
                    DataRow(_cColumnExcelVisible) = False
                    DataRow(_cColumnVersenden) = False
                    _CountUnvisibleRecordsExcel += 1
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Called on step 2 before a new data source is read, so no flag from the previous one
    ''' survives. The selection combobox goes back to index 0, "all".
    ''' </summary>
    Private Sub InitializeAfterChangingDatasource()
        _AlreadyCheckedForUnvisibleRows = False
        _ExistsColumnCc = False
        _ExistsColumnBcc = False

        ' set columns cc + bcc unchecked
        DisableCcBccControls()

        cboSelection.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' With one record or none there is no range to choose, and a message is shown instead.
    ''' </summary>
    Private Sub OpenFormFilterRecords()
        Dim FormFilterRecords As frmFilterRecords
        Dim NoFilter As String = My.Resources.frmSerienmailStrings.ErrorNoFilter

        ' initialize 
        _FromRecordNumber = 1
        _ToRecordNumber = _dtRecipients.Rows.Count

        ' have records to filter ? 
        If (_ToRecordNumber > 1) Then
            ' yes , show select-record form 
            FormFilterRecords = New frmFilterRecords()

            With FormFilterRecords
                .Filename = tboWorkbook.Text

                ' does the datasource end with workbook-specific code "$" ?
                If (_Datasource.EndsWith(_cCodeWorksheet)) Then
                    ' yes , drop workbook-specific code "$"
                    .Datasource = clsFunctions.CutRightCharacters(_Datasource, _cCodeWorksheet)
                Else
                    .Datasource = _Datasource
                End If

                ' set start counter and count all records 
                _FromRecordNumber = 1
                _ToRecordNumber = _dtRecipients.Rows.Count
                .CountRecords = _ToRecordNumber

                ' show dialog 
                If (.ShowDialog() = DialogResult.OK) Then
                    ' set selected check-values , publish variable using properties 
                    _FromRecordNumber = .FromRecordNumber
                    _ToRecordNumber = .ToRecordNumber

                    ChangeStatusByRecordNumber()
                End If

                .Dispose()
            End With
        Else
            MessageBox.Show(NoFilter, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' The range is one-based and inclusive: From 3, To 5 selects the third to fifth row. All other
    ''' rows are deselected, and erroneous rows always are.
    ''' </summary>
    Private Sub ChangeStatusByRecordNumber()
        Dim CounterTableRow As Integer
        Try
            If (_dtRecipients) IsNot Nothing Then
                For Each row As DataRow In _dtRecipients.Rows
                    CounterTableRow += 1
                    ' has the record an error ? 
                    If CBool(row(_cColumnError)) Then
                        ' yes , set email-checkbox to false 
                        row(_cColumnVersenden) = False
                    Else
                        ' is the record in the right length ? 
                        If (CounterTableRow >= _FromRecordNumber) AndAlso (CounterTableRow <= _ToRecordNumber) Then
                            ' yes , mark context-record as to send email selected
                            row(_cColumnVersenden) = True

                        Else
                            row(_cColumnVersenden) = False
                        End If

                    End If
                Next
            End If

            dgvRecipients.Refresh()
            CountSelectedRecords()
            tboSelected2.Text = _CountSelectedRecords.ToString()
        Catch ex As Exception
            ' error has occurred , show it 
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function CheckEmailAddress(EmailAddress As String, Delimiter As Char) As Boolean
        Dim ValidEMailAddress As Boolean = True

        ' check email address  ? 
        If Not (String.IsNullOrEmpty(EmailAddress)) Then
            ' email address not empty , has multiple emails ?
            If (EmailAddress.IndexOf(Delimiter) = -1) Then
                ' no , check single email address 
                ValidEMailAddress = clsFunctions.IsValidEMailAddress(EmailAddress)
            Else
                ValidEMailAddress = CheckMultipleEmailAdresses(EmailAddress, Delimiter)
            End If
        Else
            ValidEMailAddress = False
        End If

        Return ValidEMailAddress
    End Function

    ''' <summary>
    ''' Each part is trimmed, and the first invalid part ends the check.
    ''' </summary>
    Private Function CheckMultipleEmailAdresses(EmailAddress As String, Delimiter As Char) As Boolean
        Dim ValidEMailAddress As Boolean = True
        Dim EMailAddresses As String() = EmailAddress.Split(CType(Delimiter, Char))

        ' check each email address 
        ' This is a semicolon-separated list of emails , it could be one or more emails
        If (EMailAddresses.Length > 0) Then
            For Index As Integer = EMailAddresses.GetLowerBound(0) To EMailAddresses.GetUpperBound(0)
                If Not (clsFunctions.IsValidEMailAddress(EMailAddresses(Index).Trim())) Then
                    ValidEMailAddress = False
                    Exit For
                End If
            Next
        End If

        Return ValidEMailAddress
    End Function
#End Region
End Class

Imports Microsoft.Office.Interop
Imports System.IO
Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' Three-page wizard. Page 1 picks a workbook, page 2 a worksheet or named range, page 3 a column.
''' _PageNumber decides which panel is on top and which step and navigation buttons are enabled.
''' b_next_Click checks the current page before moving on. The checked choices flow through
''' _Worksheets/_NamedRanges, _Datasource, _dtRecipients and _lstColumns into lboColumns, from which
''' btnInsert types a placeholder into the open mail.
''' </summary>
Public Class frmInsertPlaceholder

    ''' <summary>
    ''' Tells which pair of placeholder and link fields a parsed expression is stored into: the
    ''' subject's or the body text's.
    ''' </summary>
    Private Enum enMailRange
        Subject
        Text
    End Enum

    ''' <summary>
    ''' 1-based number of the visible page. It is 1 at start and only changes through the step
    ''' buttons and Next/Previous. _PageCount is counted once at load from the panels inside
    ''' p_container, which is 3 with the designer layout.
    ''' </summary>
    Private _PageNumber As Integer = 1
    Private _PageCount As Integer = 0
    ''' <summary>
    ''' Folder of the last file picked in the open-file dialog.
    ''' </summary>
    Private _DirectoryExcelFile As String
    ''' <summary>
    ''' Message for the last failed check. b_next_Click shows it when a page does not pass, so every
    ''' check first clears it or overwrites it.
    ''' </summary>
    Private _ErrorMessage As String
    ''' <summary>
    ''' Sheet names of the current workbook, without the "$" suffix. They are bound to lboWorksheets
    ''' and used to look up stored selections.
    ''' </summary>
    Private _Worksheets As List(Of String)
    ''' <summary>
    ''' Named ranges of the workbook. The field is assigned on every read of a workbook, so it is
    ''' Nothing when the current workbook reports no list.
    ''' </summary>
    Private _NamedRanges As List(Of String)
    ''' <summary>
    ''' Rows of the chosen worksheet or range, plus the four constant columns added in
    ''' GetRecipients.
    ''' </summary>
    Private _dtRecipients As DataTable
    ''' <summary>
    ''' One clsRecord (column name, type, formatted first-row value) per data column. It is the
    ''' DataSource of lboColumns, so SelectedItem there is a clsRecord.
    ''' </summary>
    Private _lstColumns As List(Of clsRecord)
    Private _IndexEmailColumn As Integer
    Private _CountAttachmentColumns As Integer
    Private _IndexCcColumn As Integer
    Private _IndexBccColumn As Integer
    ''' <summary>
    ''' Chosen source: a sheet name ending in "$" or a plain named-range name. It is written to the
    ''' settings on close.
    ''' </summary>
    Private _Datasource As String = Nothing
    Private _EmailColumn As String
    Private _PlaceholderSubject As clsPlaceholders
    Private _PlaceholderText As clsPlaceholders
    Private _Attachments As clsAttachments
    Private _LinksSubject As clsLinks
    Private _LinksText As clsLinks
    Private _IsDemoVersion As Boolean
    ''' <summary>
    ''' Reset on page 1 and whenever a new data source is read on page 2.
    ''' </summary>
    Private _ComboBoxSelectionInitialized As Boolean = False
    Private _AlreadyCheckedForUnvisibleRows As Boolean = False
    Private _UnvisibleRecords As List(Of Integer)
    Private _CountUnvisibleRecordsExcel As Integer
    ''' <summary>
    ''' These Cc/Bcc flags are only ever set to True by GetFirstRecord.
    ''' InitializeAfterChangingDatasource must clear them before a new source is read, or a column
    ''' found in an earlier source would still count.
    ''' </summary>
    Private _ExistsColumnCc As Boolean
    Private _ExistsColumnBcc As Boolean

    ''' <summary>
    ''' Inspector of Mail, cached on the first insert and then reused for every later insert.
    ''' </summary>
    Private _insp As Outlook.Inspector

    Private WithEvents _send As clsSendEmail

    Private Const _cBlank As String = " "
    Private _NoExcelFile As String = My.Resources.frmSerienmailStrings.NoExcelFile
    Private _ErrorExcelFile As String = My.Resources.frmSerienmailStrings.ErrorExcelFile
    ''' <summary>
    ''' "%" serves two roles: it marks where a value is put into resource message templates, and
    ''' doubled ("%%") it wraps every inserted placeholder.
    ''' </summary>
    Private Const _cErrorPlaceholder As String = "%"
    Private _ErrorNoRecords As String = My.Resources.frmSerienmailStrings.ErrorNoRecords
    Private _ErrorNoDatasource As String = My.Resources.frmSerienmailStrings.ErrorNoDatasource
    Private _ErrorNoRecordSelected As String = My.Resources.frmSerienmailStrings.ErrorNoRecordSelected
    Private _ErrorNoEmailAddress As String = My.Resources.frmSerienmailStrings.ErrorNoEmailAddress
    Private _ErrorInvalidEmailAddress As String = My.Resources.frmSerienmailStrings.ErrorInvalidEmailAddress
    Private _ErrorInvalidEmailColumn As String = My.Resources.frmSerienmailStrings.ErrorInvalidEmailColumn
    Private _ErrorMissingPlaceholders As String = My.Resources.frmSerienmailStrings.ErrorMissingPlaceholders
    Private _ErrorNoSelectedRecords As String = My.Resources.frmSerienmailStrings.ErrorNoSelectedRecords
    Private _ErrorSending As String = My.Resources.frmSerienmailStrings.Sending
    Private _ErrorRecordSelectedNotOK As String = My.Resources.frmSerienmailStrings.ErrorRecordSelectedNotOK
    Private _ErrorRecordSelectedNotForSend As String = My.Resources.frmSerienmailStrings.ErrorRecordSelectedNotForSend
    Private _TestmailOK As String = My.Resources.frmSerienmailStrings.MessageTestmailOk
    Private _QuestionEmailColumn As String = My.Resources.frmInsertPlaceholderStrings.AskForEMailColumn
    Private _MessageNoSelectedItem As String = My.Resources.frmInsertPlaceholderStrings.MessageNoSelectedItem
    Private _MessageAttachmentColumn As String = My.Resources.frmInsertPlaceholderStrings.MessageAttachmentColumn
    Private _FormCaptionInsertPlaceholder As String = My.Resources.frmInsertPlaceholderStrings.FormCaptionInsertPlaceholder
    Private _MessageNoMailInspector As String = My.Resources.frmInsertPlaceholderStrings.MessageNoMailInspector
    Private _ButtonCloseText As String = My.Resources.frmInsertPlaceholderStrings.ButtonCloseText
    Private _ButtonCancelText As String = My.Resources.frmInsertPlaceholderStrings.ButtonCancelText

    ''' <summary>
    ''' The panels are named "p_" plus their page number and the step buttons "b_" plus their page
    ''' number. UpdateUI, DisableButtonsInLeftPanel and b_Click build or parse names from these
    ''' prefixes, so renaming a control breaks the lookup.
    ''' </summary>
    Private Const _cPanel As String = "p_"
    Private Const _cButton As String = "b_"

    Private _Versand As String = My.Resources.frmSerienmailStrings.MessageSending
    Private _Testrun As String = My.Resources.frmSerienmailStrings.MessageTestrun
    Private _Testing As String = My.Resources.frmSerienmailStrings.LabelTesting
    Private _Sending As String = My.Resources.frmSerienmailStrings.LabelSending
    Private _ColumnSending As String = My.Resources.frmSerienmailStrings.ColumnSending
    Private _PlaceholderAttachment As String = My.Resources.frmSerienmailStrings.PlaceholderAttachment

    ''' <summary>
    ''' Registry value names of the recent-files list are this term followed by an index, such as
    ''' "Datenquelle1". GetRegistryKeys keeps only values that start with it.
    ''' </summary>
    Private Const _cRegKeyDatasource As String = "Datenquelle"
    Private Const _cFirstIndex As Integer = 1
    ''' <summary>
    ''' A trailing "$" marks a stored data source as a worksheet. Without it the source is treated
    ''' as a named range.
    ''' </summary>
    Private Const _cCodeWorksheet As String = "$"
    ''' <summary>
    ''' Appended to the attachment column prefix, so only the prefix followed by digits counts as an
    ''' attachment column.
    ''' </summary>
    Private Const _cRegExNumber As String = "\d+"

    ''' <summary>
    ''' The names of the constant columns that GetRecipients adds to every row. IsAdditionalColumn
    ''' uses the same names to keep them out of the column list.
    ''' </summary>
    Private Const _cColumnVersenden As String = "SendEmail"
    Private Const _cColumnDuplikat As String = "Duplicate"
    Private Const _cColumnError As String = "ErrorInRow"
    Private Const _cColumnExcelVisible As String = "ExcelVisible"
    Private Const _cColumnErrorHint As String = "ErrorHint"
    Private Const _cIndexWorksheet As Integer = 0
    Private Const _cColumnCc As String = "Cc"
    Private Const _cColumnBcc As String = "Bcc"
    Private Const _cColumnNameID As String = "SerienmailID"

    Private Const _cRegistryDatasource As String = "Datenquelle"

    ''' <summary>
    ''' Upper limit of entries kept in the recent-files list.
    ''' </summary>
    Private Const _cMaxEntriesRegistry As Integer = 20
    ''' <summary>
    ''' Names of the user properties on the mail item. They hold the workbook path and data source
    ''' used for this mail, and take priority over the settings.
    ''' </summary>
    Private Const _cSerienmailWorkbook As String = "SerienmailWorkbook"
    Private Const _cSerienmailDatasource As String = "SerienmailDatasource"

    Private _FilterExcelFiles As String = My.Resources.frmSerienmailStrings.FilterExcelFiles
    Private _Von As String = My.Resources.frmSerienmailStrings.From
    Private _Datensatz As String = My.Resources.frmSerienmailStrings.Record
    Private _StartVersand As String = My.Resources.frmSerienmailStrings.MessageStartSending
    Private _StartTestrun As String = My.Resources.frmSerienmailStrings.MessageStartTestrun
    Private _EndVersand As String = My.Resources.frmSerienmailStrings.MessageEndSensing
    Private _EndTestrun As String = My.Resources.frmSerienmailStrings.MessageEndTestrun
    Private _AnzahlOK As String = My.Resources.frmSerienmailStrings.MessageNumberEmailsOk
    Private _AnzahlNichtOK As String = My.Resources.frmSerienmailStrings.MessageNumberEmailsNotOk
    Private _AnzahlOKTestrun As String = My.Resources.frmSerienmailStrings.MessageOkTestrun
    Private _AnzahlNichtOKTestrun As String = My.Resources.frmSerienmailStrings.MessageNotOkTestrun
    Private _AskForSending As String = My.Resources.frmSerienmailStrings.AskForSending
    Private _MesssageOutlookOffline As String = My.Resources.frmSerienmailStrings.MessageOutlookOffline
    Private _MesssageOutlookOnline As String = My.Resources.frmSerienmailStrings.MessageOutlookOnline
    Private _NoEntrySelected As String = My.Resources.frmSerienmailStrings.MessageNoEntrySelected
    Private _MessageWrongColumnName As String = My.Resources.frmInsertPlaceholderStrings.MessageWrongColumnName
    Private Const _cPercent As String = "%"
    Private _AskForDeleteEntry As String = My.Resources.frmSerienmailStrings.AskForDeleteEntry

    Private _EmailDelimiter As Char    'Trennzeichen der Empfängeradressen

    Public Property Subject As String
    ''' <summary>
    ''' Must be set before the form loads, because Load reads the workbook user property through the
    ''' backing field _Mail.
    ''' </summary>
    Public Property Mail As Outlook.MailItem


    'Check, ob die gewählte Seite vollständig ausgefüllt wurde, um die folgende Seite zu öffnen
    Private Sub UpdateUI()
        ' The third character of each name picks out the step buttons: "b_2" gives "2" and is
        ' reset to white, while "b_next" gives "n" and "p_container" gives "c", so those are
        ' skipped.
        For Each t As Control In tlb_sample.Controls
            Dim Name As String = t.Name.Substring(2, 1)
            Dim Number As Integer = 0
            If Integer.TryParse(Name, Number) Then
                t.BackColor = Color.White
            End If
        Next
        ' Highlights the step button of the current page. This needs a button named "b_" plus the
        ' page number.
        tlb_sample.Controls(_cButton & _PageNumber.ToString).BackColor = Color.LightBlue


        ' All page panels lie stacked in p_container, so the one in front is the visible page.
        p_container.Controls(_cPanel & _PageNumber.ToString).BringToFront()

        ' Page 1 only allows Next. The last page allows Previous and Insert and turns Cancel into
        ' Close. Page 1 and a middle page turn Close back into Cancel; a middle page allows both
        ' directions.
        If _PageNumber = 1 Then
            b_next.Enabled = True
            b_previous.Enabled = False
            btnInsert.Enabled = False
            b_cancel.Text = _ButtonCancelText
        ElseIf _PageNumber = _PageCount Then
            b_next.Enabled = False
            b_previous.Enabled = True
            btnInsert.Enabled = True
            b_cancel.Text = _ButtonCloseText
        Else
            b_next.Enabled = True
            b_previous.Enabled = True
            btnInsert.Enabled = False
            b_cancel.Text = _ButtonCancelText
        End If
    End Sub

    ''' <summary>
    ''' Sets the context menu texts from the string resources at run time, replacing the texts
    ''' applied by the designer.
    ''' </summary>
    Private Sub CheckCurrentUiCulture()
        tsmDeleteFromMru.Text = My.Resources.frmSerienmailStrings.TsmDeleteFromMruText
        tsmOpenWorkbook.Text = My.Resources.frmSerienmailStrings.TsmOpenWorkbookText
    End Sub

    'Check, ob die Datei vorhanden ist
    Private Function CheckFile() As Boolean
        ' Returns True only when the path box is not empty and the file exists. Otherwise
        ' _ErrorMessage names the problem, with "%" in the template replaced by the path; for
        ' example a missing file gives the ErrorExcelFile text containing that path.
        Dim Success As Boolean = False
        Try
            _ErrorMessage = String.Empty
            If tboWorkbook.TextLength > 0 Then
                If System.IO.File.Exists(tboWorkbook.Text) Then
                    Success = True
                Else
                    _ErrorMessage = _ErrorExcelFile.Replace(_cErrorPlaceholder, tboWorkbook.Text)
                End If
            Else
                _ErrorMessage = _NoExcelFile
            End If
        Catch ex As Exception
            _ErrorMessage = ex.Message
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Adds the current path as a new entry of the recent-files list through clsMru, which is
    ''' capped at 20 entries. Any exception is swallowed, so the result is True in every case.
    ''' </summary>
    Private Function WriteRegistryKey() As Boolean
        Dim Success As Boolean = True

        Try
            _ErrorMessage = String.Empty

            Dim RecentUsedFiles As New clsMru
            With RecentUsedFiles
                .MaxEntries = _cMaxEntriesRegistry
                .Term = _cRegistryDatasource
                .KeyValue = tboWorkbook.Text
                .AddEntry()
            End With
        Catch ex As Exception

        End Try
        Return Success
    End Function

    ''' <summary>
    ''' Registry entries are numbered from 1 while list box indices start at 0, hence the +1: the
    ''' second visible entry (index 1) deletes entry 2. This relies on lboMRU being filled in
    ''' registry order.
    ''' </summary>
    Private Function DeleteRegistryKey() As Boolean
        Dim Success As Boolean = True
        Try
            Dim RecentUsedFiles As New clsMru
            With RecentUsedFiles
                .MaxEntries = _cMaxEntriesRegistry
                .Term = _cRegistryDatasource
                .DeleteEntry(lboMRU.SelectedIndex + 1)
            End With
        Catch ex As Exception
        End Try
        Return Success
    End Function


    ''' <summary>
    ''' Fills the path box from the workbook stored on the mail item and returns True. It returns
    ''' False and leaves the box unchanged when the property is empty or missing.
    ''' </summary>
    Private Function ExistsUserPropertyWorkbook() As Boolean
        Dim Success As Boolean
        Dim Value As String
        Value = clsFunctions.GetUserPropertyText(_Mail, _cSerienmailWorkbook)

        If Not String.IsNullOrEmpty(Value) Then
            tboWorkbook.Text = Value
            Success = True
        End If
        Return Success
    End Function

    ''' <summary>
    ''' Returns the data source stored on the mail item. Page 1 uses it to preselect the sheet or
    ''' range in the new workbook.
    ''' </summary>
    Private Function GetUserPropertyValueDatasource() As String
        Dim Datasource As String
        Datasource = clsFunctions.GetUserPropertyText(_Mail, _cSerienmailDatasource)
        Return Datasource
    End Function


    Private Sub GetLastWorkbook()
        tboWorkbook.Text = My.Settings.Workbook
    End Sub

    Private Sub GetRecentUsedFiles()
        Try
            Dim i As Integer
            Dim reg As New clsRegistry

            For i = _cFirstIndex To _cMaxEntriesRegistry
                Dim Value As String = reg.GetRegistryValue(_cRegistryDatasource & i.ToString)

                If Value.Length > 0 Then
                    lboMRU.Items.Add(Value)
                Else
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    'Worksheets und Named Cells auslesen
    Public Function GetWorksheetsAndNamedRanges() As Boolean
        ' Opens the workbook in the path box through clsWorkbook and copies its sheet and range
        ' lists. On an exception it returns False and keeps the message for b_next_Click to show.
        Dim Success As Boolean = True
        Try
            _ErrorMessage = String.Empty

            With New clsWorkbook(tboWorkbook.Text)
                .GetTables()
                _Worksheets = .Worksheets
                _NamedRanges = .NamedRanges

            End With
        Catch ex As Exception
            Success = False
            _ErrorMessage = ex.Message

        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Reads the rows of Datasource into _dtRecipients. It returns False with a message when
    ''' reading fails or no row comes back, so GetFirstRecord can rely on row 0 existing.
    ''' </summary>
    Private Function GetRecipients(Datasource As String) As Boolean
        Dim Success As Boolean = True
        Dim TopPercent As Integer = 0

        Try
            _ErrorMessage = String.Empty
            ' Demo and invalid licences pass 10 as the limit to GetRecords; licensed use passes 0.
            If _IsDemoVersion Then TopPercent = 10

            'SQL-Statement auf die gewählte Matrix absetzen. Fehler, falls die Matrix nicht gelesen werden kann
            With New clsDatasource(tboWorkbook.Text)
                .Datasource = Datasource
                ' The fragment starts with a comma and adds four constant columns. SendEmail and
                ' ExcelVisible start True, Duplicate and ErrorInRow start False.
                .AdditionalColumns = ", True AS " & _cColumnVersenden &
                                    ", False AS " & _cColumnDuplikat &
                                    ", False AS " & _cColumnError &
                                    ", True AS " & _cColumnExcelVisible

                _dtRecipients = .GetRecords(TopPercent)

                If _dtRecipients.Rows.Count = 0 Then
                    _ErrorMessage = _ErrorNoRecords
                    Success = False
                End If
            End With
        Catch ex As Exception
            Success = False
            _ErrorMessage = ex.Message
        End Try

        Return Success
    End Function

    'Daten des ersten Datensatzes einlesen und zugehörigen Spaltennamen hinzufügen, um später die Empfängeradresse daraus zu verwenden
    Private Function GetFirstRecord() As Boolean
        Dim Success As Boolean = True

        Dim col As DataColumn
        Dim dtr As DataRow = _dtRecipients.Rows(0)
        Dim IndexColumn As Integer = -1

        Try
            'Patterns für Attachments deklarieren, deren Dateinamen in Spalten stehen können
            Dim PatternAttachment As String = _PlaceholderAttachment & _cRegExNumber

            ' Every counter and list is rebuilt from scratch, so calling this again for a new
            ' source does not mix in columns from the old one.
            _CountAttachmentColumns = 0
            _IndexEmailColumn = -1
            _EmailColumn = Nothing
            _lstColumns = New List(Of clsRecord)
            _Attachments = New clsAttachments

            For i As Integer = 0 To _dtRecipients.Columns.Count - 1
                col = _dtRecipients.Columns(i)

                'Check, ob ein Anhang gefunden wurde
                If Regex.IsMatch(col.ColumnName, PatternAttachment.ToString, RegexOptions.IgnoreCase) Then
                    Dim Attachment As New clsAttachment
                    _CountAttachmentColumns += 1
                    Attachment.AttachmentNumber = GetAttachmentNumber(col.ColumnName)
                    Attachment.ColumnNameAttachment = col.ColumnName
                    _Attachments.Add(Attachment)
                End If

                'Check, ob in der Quelle die Spalten Cc und Bcc vorhanden sind
                If Not _ExistsColumnCc Then
                    If String.Compare(col.ColumnName, _cColumnCc, True) = 0 Then
                        _ExistsColumnCc = True
                    End If
                End If

                If Not _ExistsColumnBcc Then
                    If String.Compare(col.ColumnName, _cColumnBcc, True) = 0 Then
                        _ExistsColumnBcc = True
                    End If
                End If


                'Wenn es sich nicht um eine Spalte mit Zusatzinformationen handelt
                If Not IsAdditionalColumn(col.ColumnName) And String.Compare(col.ColumnName, _cColumnErrorHint, True) <> 0 Then
                    'Inhalt der Werte lesen, und die Spalten, die keine zusätzliche Information enthalten, in die Mail übertragen

                    'Zähler erhöhen nur, wenn das keine zusätzliche Spalte ist (s. Check oben)
                    IndexColumn += 1
                    Dim Value As String

                    ' Empty cells become Nothing. Other values are turned into display text by
                    ' type: dates and booleans go through clsFunctions helpers, and decimals use
                    ' the currency format of the current culture, so 12.5 shows as "$12.50" under
                    ' en-US.
                    If Not String.IsNullOrEmpty(dtr(col.ColumnName).ToString) Then
                        If TypeOf dtr(col.ColumnName) Is Date Then
                            Value = clsFunctions.CheckExcelDateValue(dtr(col.ColumnName).ToString)
                        ElseIf TypeOf dtr(col.ColumnName) Is Decimal Then
                            Value = CDec(dtr(col.ColumnName)).ToString("c")
                        ElseIf TypeOf dtr(col.ColumnName) Is Boolean Then
                            Value = clsFunctions.CheckExcelBooleanValue(CBool(dtr(col.ColumnName)).ToString)
                        Else
                            Value = dtr(col.ColumnName).ToString
                        End If
                    Else
                        Value = Nothing
                    End If

                    _lstColumns.Add(New clsRecord(col.ColumnName, col.DataType, Value))
                End If
            Next
        Catch ex As Exception
            Success = False
            _ErrorMessage = ex.Message
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Must run before a new source is read on page 2. It clears the flags that GetFirstRecord only
    ''' ever sets to True.
    ''' </summary>
    Private Sub InitializeAfterChangingDatasource()
        _AlreadyCheckedForUnvisibleRows = False
        _ExistsColumnCc = False
        _ExistsColumnBcc = False
    End Sub

    ''' <summary>
    ''' Case-insensitive match against the helper column names, so "sendemail" is also excluded.
    ''' SerienmailID is in the list even though GetRecipients does not add it.
    ''' </summary>
    Private Function IsAdditionalColumn(ColumnName As String) As Boolean
        Dim Success As Boolean = False
        If String.Compare(ColumnName, _cColumnVersenden, True) = 0 _
            OrElse String.Compare(ColumnName, _cColumnDuplikat, True) = 0 _
            OrElse String.Compare(ColumnName, _cColumnError, True) = 0 _
            OrElse String.Compare(ColumnName, _cColumnNameID, True) = 0 _
            OrElse String.Compare(ColumnName, _cColumnExcelVisible, True) = 0 Then
            Success = True
        End If

        Return Success
    End Function

    ''' <summary>
    ''' Parses the text after the first four characters, the length of "Link". "Link12" gives 12,
    ''' "Link12_x" gives 0 because the rest is not a number, and names of four characters or fewer
    ''' give 0.
    ''' </summary>
    Private Function GetAttachmentNumber(ColumnName As String) As Integer
        Dim AttachmentNumber As Integer
        Const _cMimFormatLinks As String = "Link"

        If ColumnName.Length > _cMimFormatLinks.Length Then
            If Not Int32.TryParse(ColumnName.Substring(_cMimFormatLinks.Length), AttachmentNumber) Then
                AttachmentNumber = 0
            End If
        End If

        Return AttachmentNumber

    End Function

    ''' <summary>
    ''' Binds the sheet list, and the range list when there is one. Without named ranges the range
    ''' list is disabled and the second tab page is hidden.
    ''' </summary>
    Private Sub PrepareTables()
        lboWorksheets.DataSource = _Worksheets

        If _NamedRanges IsNot Nothing Then
            With lboNamedRanges
                .Enabled = True
                .ClearSelected()
                .DataSource = _NamedRanges
            End With
            tc_table.TabPages(1).Show()
        Else
            lboNamedRanges.DataSource = Nothing
            lboNamedRanges.Enabled = False
            tc_table.TabPages(1).Hide()
        End If

    End Sub

    ''' <summary>
    ''' "Kunden$" has its "$" removed and selects "Kunden" in the sheet list if that sheet exists.
    ''' Any string without a trailing "$" is looked up as a named range, and the range tab is opened
    ''' when it is found.
    ''' </summary>
    Private Sub CheckForDatasourceInWorkbook(Datasource As String)
        If Datasource.EndsWith(_cCodeWorksheet) Then
            Dim Worksheet As String = Datasource.Replace(_cCodeWorksheet, Nothing)
            If _Worksheets.Contains(Worksheet) Then
                lboWorksheets.SelectedItem = Worksheet
            End If
        Else
            If _NamedRanges IsNot Nothing AndAlso _NamedRanges.Contains(Datasource) Then
                lboNamedRanges.SelectedItem = Datasource
                tc_table.SelectedTab = tc_table.TabPages(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the last selection from the settings, but only when the path box holds the saved
    ''' workbook (compared case-insensitively). The saved sheet keeps the "$" it was stored with, so
    ''' it is removed before the lookup.
    ''' </summary>
    Private Sub CheckForLastSelectedItem()
        Dim Workbook As String = My.Settings.Workbook
        Dim Worksheet As String = My.Settings.Worksheet.Replace(_cCodeWorksheet, Nothing)
        Dim WorksheetSelected As Boolean = My.Settings.WorksheetSelected
        Dim NamedRange As String = My.Settings.NamedRange

        'Check, ob es sich um die selbe Datei handelt, und ob irgendein Worksheet oder eine Named Range gewählt wurde
        If Not String.IsNullOrEmpty(Workbook) AndAlso String.Compare(tboWorkbook.Text, Workbook, True) = 0 Then
            If WorksheetSelected Then
                If Not String.IsNullOrEmpty(Worksheet) AndAlso _Worksheets IsNot Nothing Then
                    'Check, ob es die gewählte Worksheet in der Liste gibt
                    If _Worksheets.Contains(Worksheet) Then lboWorksheets.SelectedItem = Worksheet
                End If
            Else
                If Not String.IsNullOrEmpty(NamedRange) AndAlso _NamedRanges IsNot Nothing AndAlso _NamedRanges.Contains(NamedRange) Then
                    lboNamedRanges.SelectedItem = NamedRange
                    tc_table.SelectedTab = tc_table.TabPages(1)
                End If
            End If
        End If
    End Sub

    Private Function GetPlaceholderSubject() As Boolean
        Dim MissingPlaceholder As Boolean

        _PlaceholderSubject = Nothing
        With New clsCheckPlaceholder
            .Expression = _Mail.Subject
            .Columns = _lstColumns
            If .FindPlaceholders() > 0 Then
                _PlaceholderSubject = .Placeholders
                MissingPlaceholder = .MissingPlaceholder
            End If
        End With
        Return MissingPlaceholder
    End Function

    Private Function GetPlaceholderFromExpression(Expression As String, MailRange As enMailRange) As Boolean
        Dim Success As Boolean = True

        _PlaceholderText = Nothing
        With New clsCheckPlaceholder
            .Expression = Expression
            .Columns = _lstColumns

            .MailRange = MailRange
            If .FindPlaceholders() > 0 Then
                Select Case MailRange
                    Case enMailRange.Subject
                        _PlaceholderSubject = .Placeholders

                        _LinksSubject = .Links
                    Case enMailRange.Text
                        _PlaceholderText = .Placeholders

                        _LinksText = .Links
                End Select
                Success = Not .MissingPlaceholder
            End If
        End With
        Return Success
    End Function


    'Check, welche Datenquelle ausgewählt wurde
    Private Function CheckDatasource() As String
        Dim Datasource As String = Nothing

        If tc_table.SelectedIndex = _cIndexWorksheet Then
            If lboWorksheets.SelectedIndex >= 0 Then Datasource = lboWorksheets.SelectedValue.ToString & "$"
        Else
            If lboNamedRanges.SelectedIndex >= 0 Then Datasource = lboNamedRanges.SelectedValue.ToString
        End If
        Return Datasource
    End Function

    'Check, ob eine der Spalten eine Emailadresse enthält
    Private Function CheckEmailColumn() As Boolean
        Dim Success As Boolean

        Return Success
    End Function

    ''' <summary>
    ''' DataSource is cleared first so the binding is rebuilt and shows the new list when
    ''' _lstColumns has been replaced. The display text is ColumnName and the value is the first-row
    ''' Value.
    ''' </summary>
    Private Sub FillListbox()
        With lboColumns
            .DataSource = Nothing
            .DisplayMember = "ColumnName"
            .ValueMember = "Value"
            .DataSource = _lstColumns
            .SelectionMode = SelectionMode.One
        End With
    End Sub

    ''' <summary>
    ''' Deleting is only offered when the recent-files list has entries. Callers run this again
    ''' after every reload of the list.
    ''' </summary>
    Private Sub PreparePanelWorkbook()
        btnDeleteRegistryKey.Enabled = lboMRU.Items.Count > 0

    End Sub

    ''' <summary>
    ''' Rebuilds lboMRU from every registry value whose name starts with "Datenquelle", in the order
    ''' clsRegistry returns them. Errors are swallowed, which can leave the list empty or only
    ''' partly filled.
    ''' </summary>
    Public Sub GetRegistryKeys()
        Try
            Dim Registry As New clsRegistry
            Dim arrRegistryValues As String()

            lboMRU.Items.Clear()

            With Registry
                arrRegistryValues = .GetRegistryValues()

                If arrRegistryValues.Length > 0 Then
                    For Each RegistryValue As String In arrRegistryValues
                        If RegistryValue.StartsWith(_cRegistryDatasource) Then
                            lboMRU.Items.Add(.GetRegistryValue(RegistryValue))
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub

    'Check, ob es sich um eine EMail-Spalte handelt
    Private Function LookForEMailColumn(ColumnName As String, Value As String) As Boolean
        Dim Success As Boolean
        Dim FieldNames() As String = {"E-Mail", "EMail", "Mail", "Empfänger"}

        For Each f As String In FieldNames
            If ColumnName.IndexOf(f) >= 0 Then
                If clsFunctions.IsValidEMailAddress(Value) Then
                    Success = True
                    Exit For
                End If
            End If
        Next

        Return Success
    End Function

    ''' <summary>
    ''' Disables every step button after the current page. On page 1 of 3 this disables b_2 and b_3,
    ''' so later pages can only be reached through Next and its checks.
    ''' </summary>
    Private Sub DisableButtonsInLeftPanel()
        If _PageNumber > 0 Then
            For i As Integer = _PageNumber + _cFirstIndex To _PageCount
                tlb_sample.Controls(_cButton & i.ToString).Enabled = False
            Next
        End If
    End Sub

    Private Function CheckForUnvisibleRows() As Boolean
        Dim Success As Boolean
        Dim Datasource As String

        _UnvisibleRecords = Nothing

        Dim ExcelFile As New clsExcel

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            With ExcelFile
                .Filename = tboWorkbook.Text

                'Get table or cell range
                If tc_table.SelectedIndex = _cIndexWorksheet Then
                    If lboWorksheets.SelectedIndex >= 0 Then
                        Datasource = lboWorksheets.SelectedValue.ToString() & "$"
                        If Datasource.EndsWith("$") Then
                            .WorksheetName = clsFunctions.CutRightCharacters(Datasource, "$")
                        Else
                            .WorksheetName = Datasource
                        End If
                    End If
                Else
                    If lboNamedRanges.SelectedIndex >= 0 Then .NameOfCells = lboNamedRanges.SelectedValue.ToString()
                End If

                'Find range of records in excel workbook and find unvisible rows, if any
                Try
                    If .GetRangeOfRecords() AndAlso .GetUnvisibleRecods() Then
                        _UnvisibleRecords = .UnvisibleRecords
                        Success = True
                    End If
                Finally
                    .CloseWorkbook()
                End Try
            End With

            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            System.Windows.Forms.MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Success = False
        End Try

        Return Success

    End Function

    Private Sub MarkUnvisibleRecords()
        Dim MaxRecipients As Integer = _dtRecipients.Rows.Count
        Dim dtr As DataRow

        _CountUnvisibleRecordsExcel = 0

        If _UnvisibleRecords IsNot Nothing Then
            For i As Integer = 0 To _UnvisibleRecords.Count - 1
                If _UnvisibleRecords(i) <= MaxRecipients Then
                    dtr = _dtRecipients.Rows(_UnvisibleRecords(i) - 1)

                    'Die nicht sichtbaren Records markieren
                    dtr(_cColumnExcelVisible) = False
                    dtr(_cColumnVersenden) = False
                    _CountUnvisibleRecordsExcel += 1
                End If
            Next
        End If
    End Sub

    'Check, ob eine Spalte gewählt wurde und holt den Inhalt der selektierten Spalte 
    Private Function CheckSelectedColumn() As Boolean
        Dim Success As Boolean = False
        Dim CurrentItem As clsRecord = Nothing
        Dim ErrorMessage As String = Nothing


        If lboColumns.SelectedIndex >= 0 Then
            CurrentItem = lboColumns.SelectedItem

            If Not Regex.IsMatch(CurrentItem.ColumnName, _PlaceholderAttachment & _cRegExNumber, RegexOptions.IgnoreCase) Then
                'Prüfen, ob der Spaltenname fehlerhaft ist
                If Regex.IsMatch(CurrentItem.ColumnName, "^[\w\/ -]+$", RegexOptions.IgnoreCase) Then
                    Success = True
                Else
                    ErrorMessage = _MessageWrongColumnName

                End If
            Else
                ErrorMessage = _MessageAttachmentColumn
            End If

        Else
            'Fehlermeldung ausgeben, dass keine Spalte gewählt wurde
            ErrorMessage = _MessageNoSelectedItem
        End If

        If Success Then
            If Not String.IsNullOrEmpty(CurrentItem.Value) Then
                If CurrentItem.Value.IndexOf("@") > 0 AndAlso clsFunctions.AskUser(_QuestionEmailColumn) = DialogResult.No Then
                    Success = False
                End If
            End If
        Else
            System.Windows.Forms.MessageBox.Show(ErrorMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return Success

    End Function

    ''' <summary>
    ''' Types the placeholder at the current selection of the window of Mail's inspector. The check
    ''' beforehand passes as soon as any open inspector shows a mail item.
    ''' </summary>
    Private Sub InsertPlaceholderInEmailText(ByRef Record As clsRecord)

        If ExistsMailInspector() Then
            'Inspector aus globaler Variable auslesen
            If _insp Is Nothing Then _insp = _Mail.GetInspector
            Try
                CType(_insp.WordEditor, Word.Document).Windows(1).Selection.TypeText(GetPlaceHolder(Record.ColumnName))
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        Else
            'Es gibt keinen offenen EMail-Inspector
            System.Windows.Forms.MessageBox.Show(_MessageNoMailInspector, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Returns True at the first open inspector whose current item is a mail item, and False when
    ''' there is none.
    ''' </summary>
    Private Function ExistsMailInspector() As Boolean
        Dim Success As Boolean

        Dim Inspectors As Outlook.Inspectors = Globals.ThisAddIn.Application.Inspectors

        For Each Inspector As Outlook.Inspector In Inspectors
            If Inspector.CurrentItem.Class = Outlook.OlObjectClass.olMail Then
                Success = True
                Exit For
            End If
        Next

        Return Success

    End Function

    ''' <summary>
    ''' Wraps the name in "%%". Names like "Link2_Ordner1" are cut at the first underscore, giving
    ''' "%%Link2%%". Other names have "#" turned into ".", so "Nr#1" gives "%%Nr.1%%".
    ''' </summary>
    Private Function GetPlaceHolder(ColumnName As String) As String

        Dim PatternAttachment As String = "Link\d+_.+"
        Dim Index As Integer
        Dim Placeholder As String
        Dim ErrorPlaceholder As String = _cErrorPlaceholder & _cErrorPlaceholder

        'Check, ob ein Attachment vorliegt (eine Spalte Link5 wäre die Spalte mit Flags, z.B. Link2_Ordner1)
        If Regex.IsMatch(ColumnName, PatternAttachment, RegexOptions.IgnoreCase) Then
            Index = ColumnName.IndexOf("_")
            Placeholder = ColumnName.Substring(0, Index)
        Else
            Placeholder = ColumnName.Replace("#", ".")
        End If

        Return ErrorPlaceholder & Placeholder & ErrorPlaceholder
    End Function

    Private Sub frmInsertPlaceholder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Title As String

        Try
            Title = "Serienmail"

            ' Demo or invalid licence state switches on demo mode: the title gets a suffix and
            ' GetRecipients passes a row limit.
            If pLicenseState = enLicenseState.Demo OrElse pLicenseState = enLicenseState.NotValid Then
                _IsDemoVersion = True
                Title = Title & My.Resources.frmSerienmailStrings.DemoVersion
            Else
                _IsDemoVersion = False
            End If
            Text = Title & _FormCaptionInsertPlaceholder


            ' Runs once on load to replace the context menu texts from the string resources.
            CheckCurrentUiCulture()

            'Zunächst das erste Panel anzeigen
            p_container.Controls(_cPanel & "1").BringToFront()

            'Ermittelt die Anzahl der Panels
            For Each c As Control In p_container.Controls
                If TypeOf c Is System.Windows.Forms.Panel Then
                    _PageCount += 1
                End If
            Next

            'Die letzten Datenquellen in der Registry suchen
            GetRegistryKeys()

            PreparePanelWorkbook()

            'Die zuletzt verwendete Datenquelle und den Index bereitstellen
            If Not ExistsUserPropertyWorkbook() Then GetLastWorkbook()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Saves only what the user got past: from page 2 on the workbook, from page 3 on the data
    ''' source and whether it came from the sheet tab. The stored sheet keeps its "$".
    ''' </summary>
    Private Sub frmSerienmail_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        'Datasource Worksheet: Me._Datasource = "tbl1818$"
        'Datasource NamedRange: Me._Datasource = "_Gastronomie"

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

    Private Sub b_Click(sender As Object, e As EventArgs) Handles b_1.Click, b_2.Click, b_3.Click
        ' The third character of the button name is the target page: "b_3" gives 3. Only buttons
        ' already enabled by Next can raise this.
        _PageNumber = Integer.Parse(DirectCast(sender, Control).Name.Substring(2, 1))

        UpdateUI()

        DisableButtonsInLeftPanel()
    End Sub


    ''' <summary>
    ''' Closing raises the Closing handler, which stores the choices in the settings.
    ''' </summary>
    Private Sub b_cancel_Click(sender As Object, e As EventArgs) Handles b_cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Going back needs no check, and the step buttons of later pages stay enabled.
    ''' </summary>
    Private Sub b_previous_Click(sender As Object, e As EventArgs) Handles b_previous.Click
        _PageNumber -= 1
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Checks the current page and only then advances. On success the next step button is enabled
    ''' and the UI updated; on failure _ErrorMessage is shown and the page stays.
    ''' </summary>
    Private Sub b_next_Click(sender As Object, e As EventArgs) Handles b_next.Click
        Dim Success As Boolean = False

        Select Case _PageNumber
            Case 1  'Page Datenquelle
                _AlreadyCheckedForUnvisibleRows = False

                ' On page 1 a valid path is added to the recent-files list, the list is reloaded
                ' and the sheets are read. The preselection then comes from the mail's data source
                ' property, or otherwise from the settings.
                If CheckFile() Then
                    'Registry aktualisieren, und die Liste neu einlesen
                    WriteRegistryKey()

                    GetRegistryKeys()
                    PreparePanelWorkbook()


                    If GetWorksheetsAndNamedRanges() Then
                        PrepareTables()

                        'Einstellungen aus der UserProperty gelesen werden
                        Dim Datasource As String = GetUserPropertyValueDatasource()
                        If Not String.IsNullOrEmpty(Datasource) Then
                            CheckForDatasourceInWorkbook(Datasource)
                        Else
                            'Einstellungen aus der Registry gelesen werden
                            CheckForLastSelectedItem()
                        End If

                        Success = True
                    End If
                Else
                    Success = False
                End If

            Case 2 'Page Datenauswahl
                ' On page 2 the flags are reset first, then the source's rows are read. Only when
                ' the first row yields the column list is the column list box filled.
                InitializeAfterChangingDatasource()

                _Datasource = CheckDatasource()


                If Not String.IsNullOrEmpty(_Datasource) Then
                    If GetRecipients(_Datasource) Then
                        If GetFirstRecord() Then
                            FillListbox()
                            Success = True
                        Else
                            Success = False
                        End If
                    End If
                Else
                    _ErrorMessage = _ErrorNoDatasource
                    Success = False
                End If

            Case 3
                Success = True

            Case Else
                Success = True

        End Select

        If Success Then
            _PageNumber += 1
            ' Keeps the step button lookup within the existing pages.
            If _PageNumber <= _PageCount Then
                tlb_sample.Controls(_cButton & _PageNumber.ToString).Enabled = True
                UpdateUI()
            End If
        Else
            System.Windows.Forms.MessageBox.Show(_ErrorMessage, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' The form stays open after inserting, so several placeholders can be inserted one after
    ''' another.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        Dim Record As clsRecord

        If CheckSelectedColumn() Then
            Record = lboColumns.SelectedItem
            'Platzhalter einsetzen
            InsertPlaceholderInEmailText(Record)
        End If
    End Sub

    ''' <summary>
    ''' The filter comes from the string resources. Cancelling the dialog leaves the path box
    ''' unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        ofdWorkbook.Filter = _FilterExcelFiles
        If ofdWorkbook.ShowDialog = DialogResult.OK Then
            tboWorkbook.Text = ofdWorkbook.FileName
            _DirectoryExcelFile = Path.GetDirectoryName(ofdWorkbook.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected entry. After a delete the path box is cleared and the list reloaded, and
    ''' the delete button state is checked again either way.
    ''' </summary>
    Private Sub btnDeleteRegistryKey_Click(sender As Object, e As EventArgs) Handles btnDeleteRegistryKey.Click
        If lboMRU.SelectedIndex >= 0 Then
            If DeleteRegistryKey() Then
                tboWorkbook.Text = String.Empty
                GetRegistryKeys()
            End If
            PreparePanelWorkbook()
        Else
            System.Windows.Forms.MessageBox.Show(_NoEntrySelected, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Picking an entry whose file exists puts its path into the box. For a missing file the user
    ''' is asked, with "%" in the question replaced by the path, whether to delete the entry.
    ''' </summary>
    Private Sub lboMRU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lboMRU.SelectedIndexChanged
        If lboMRU.SelectedIndex >= 0 Then
            Dim Item As String = lboMRU.Items.Item(lboMRU.SelectedIndex).ToString
            If System.IO.File.Exists(Item) Then
                tboWorkbook.Text = Item
            Else
                If clsFunctions.AskUser(_AskForDeleteEntry.Replace(_cPercent, Item)) = DialogResult.Yes Then
                    If DeleteRegistryKey() Then
                        tboWorkbook.Text = String.Empty
                        GetRegistryKeys()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs before the context menu opens, so both items are disabled when the list is empty.
    ''' </summary>
    Private Sub lboMRU_MouseDown(sender As Object, e As MouseEventArgs) Handles lboMRU.MouseDown
        Dim HasEntries As Boolean = lboMRU.Items.Count > 0
        tsmDeleteFromMru.Enabled = HasEntries
        tsmOpenWorkbook.Enabled = HasEntries
    End Sub

    Private Sub tsmDeleteFromMru_Click(sender As Object, e As EventArgs) Handles tsmDeleteFromMru.Click
        If lboMRU.SelectedIndex >= 0 Then
            If DeleteRegistryKey() Then
                tboWorkbook.Text = String.Empty
                GetRegistryKeys()
            End If
            PreparePanelWorkbook()
        Else
            System.Windows.Forms.MessageBox.Show(_NoEntrySelected, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub tsmOpenWorkbook_Click(sender As Object, e As EventArgs) Handles tsmOpenWorkbook.Click
        ' Hands the selected path to clsFunctions.FollowHyperlink; nothing happens without a
        ' selection.
        If lboMRU.SelectedIndex >= 0 Then clsFunctions.FollowHyperlink(lboMRU.SelectedItem.ToString)
    End Sub
End Class

Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class frmSerienmail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' get all columns of the recipient's table / creates attachment objects
    ''' </summary>
    ''' <returns>true, when successful, false when failed</returns>
    ''' <remarks></remarks>
    Private Function GetFirstRecord() As Boolean

        Dim flag As Boolean = True

        Dim col As DataColumn
        ' Precondition: the recipients table has at least one row. This lookup sits outside the
        ' Try, so an empty table throws to the caller instead of returning False.
        Dim lrow As DataRow = _dtRecipients.Rows(0)
        ' Counts only the columns that are added to _lstColumns, so a value stored in
        ' _IndexEmailColumn is a row position in dgvColumn, which PrepareDatagridFirstRecord binds
        ' to that list.
        Dim index As Integer = -1
        Dim value As String

        Try

            ' Column names matching this combined expression, ignoring case, are treated as
            ' attachment columns.
            Dim pattern As String = _PlaceholderAttachment & _cRegExNumber
            ' The counters, the email column and the lists are rebuilt on every call. The Cc, Bcc
            ' and password flags are not among the values reset here; within this method they are
            ' only ever set to True.
            _CountAttachmentColumns = 0
            _CountEmailHeaderColumns = 0
            _IndexEmailColumn = -1
            _EmailColumn = Nothing
            _lstColumns = New List(Of clsRecord)

            'New collection of attachments
            _Attachments = New clsAttachments

            'New list of EMailheader property columns
            'only for Outlook 2010 or higher
            _EmailHeaderPropertyColumns = New List(Of String)

            ' Every column of the table is visited, including the helper columns. The attachment,
            ' Cc, Bcc, password and header checks therefore run before the helper columns are
            ' filtered out further down.
            For i As Integer = 0 To _dtRecipients.Columns.Count - 1

                col = _dtRecipients.Columns.Item(i)
                'Check for Link-Colums
                If Regex.IsMatch(col.ColumnName, pattern.ToString(), RegexOptions.IgnoreCase) Then

                    'create new Attachment
                    Dim attachment As New clsAttachment
                    _CountAttachmentColumns += 1
                    ' GetAttachmentNumber parses whatever follows the first four characters. For
                    ' example, "Link12" gives 12, while "Link" or "LinkX" gives 0.
                    attachment.AttachmentNumber = GetAttachmentNumber(col.ColumnName)
                    attachment.ColumnNameAttachment = col.ColumnName

                    'adds new Attachment to Collection
                    _Attachments.Add(attachment)

                End If

                'Check for existing Cc-column
                If Not _ExistsColumnCc AndAlso String.Compare(col.ColumnName, _cColumnCc, True) = 0 Then
                    ' Only the first column whose name equals the Cc name, ignoring case, switches
                    ' the flag. The checkbox is enabled and pre-checked, so Cc addresses are sent
                    ' unless the user clears it.
                    _ExistsColumnCc = True
                    chkCc.Enabled = True
                    chkCc.Checked = True
                End If

                'Check for existing Bcc-column
                If Not _ExistsColumnBcc AndAlso String.Compare(col.ColumnName, _cColumnBcc, True) = 0 Then
                    _ExistsColumnBcc = True
                    chkBcc.Enabled = True
                    chkBcc.Checked = True
                End If

                'Check for existing Passwordcolumn
                If col.ColumnName.IndexOf(_ColumnNamePassword, StringComparison.InvariantCultureIgnoreCase) >= 0 OrElse _
                    col.ColumnName.IndexOf(_cPassword, StringComparison.InvariantCultureIgnoreCase) >= 0 Then

                    ' The password column is detected by substring, not by equality. Any name
                    ' containing either password text, in any case, counts; ExistsColumnPassword
                    ' applies the same rule to placeholder names.
                    _ExistsPasswordColumn = True

                End If

                'check for existing EmailHeadercolumns if Outlook 2010 or higher 
                'and column name begins with "X-"
                If _IsWithEmailHeader AndAlso (pEditionType = 1 Or _IsDemoVersion) AndAlso _
                    col.ColumnName.StartsWith("X-", True, CultureInfo.InvariantCulture) Then


                    ' Header property columns are collected only when headers are enabled and the
                    ' edition type is 1 or the demo flag is set. The name must start with "X-" in
                    ' any case. The Contains check keeps each name once in the list and in the
                    ' counter.
                    If Not _EmailHeaderPropertyColumns.Contains(col.ColumnName) Then
                        _CountEmailHeaderColumns += 1
                        _EmailHeaderPropertyColumns.Add(col.ColumnName)
                    End If

                End If


                ' Helper columns and the error-hint column are kept out of _lstColumns. The
                ' first-record grid, the placeholder checks and the email-column search therefore
                ' see only the user's own columns.
                If Not Me.IsAdditionalColumn(col.ColumnName) And String.Compare(col.ColumnName, _cColumnErrorHint, True) <> 0 Then

                    index += 1

                    'get value from datasource
                    'if Excel is the datasource, apply formatting of valuetyp
                    If Not String.IsNullOrEmpty(lrow(col.ColumnName).ToString()) Then
                        If TypeOf lrow(col.ColumnName) Is DateTime Then
                            ' Typed cell values are turned into display text before being stored.
                            ' Dates and booleans pass through the clsFunctions helpers as strings.
                            value = clsFunctions.CheckExcelDateValue(lrow(col.ColumnName).ToString)
                        ElseIf TypeOf lrow(col.ColumnName) Is Decimal Then
                            Dim number As Decimal = lrow(col.ColumnName)
                            ' The "c" format uses the current culture's currency rules. For
                            ' example, 1234.5 under de-DE becomes "1.234,50 €".
                            value = number.ToString("c")
                        ElseIf TypeOf lrow(col.ColumnName) Is Boolean Then
                            Dim istrue As Boolean = lrow(col.ColumnName)
                            value = clsFunctions.CheckExcelBooleanValue(istrue.ToString)
                        Else
                            value = lrow(col.ColumnName).ToString()
                        End If
                    Else
                        value = Nothing
                    End If

                    'Columns-list with name, type and value contents
                    _lstColumns.Add(New clsRecord(col.ColumnName, col.DataType, value))

                    'Looking for email-column
                    If _IndexEmailColumn = -1 AndAlso _
                       CheckEmailAddress(lrow(col.ColumnName).ToString, _EmailDelimiter) Then
                        ' The first kept column whose first-row value passes CheckEmailAddress
                        ' becomes the mail column. Later columns holding addresses are ignored,
                        ' and the user can override the choice through CheckEmailColumn.
                        _IndexEmailColumn = index
                        _EmailColumn = col.ColumnName
                    End If

                End If

            Next

        Catch ex As Exception
            ' Whatever was built before the exception stays in the fields. The caller only learns
            ' of the failure through the False result and _ErrorMessage.
            flag = False
            _ErrorMessage = ex.Message
        End Try

        Return flag

    End Function

    ''' <summary>
    ''' checks if additional columns (Versenden/Duplikate/Fehler) exist
    ''' </summary>
    ''' <param name="ColumnName">column name</param>    
    ''' <returns>true, when column is additional column, false when failed</returns>
    ''' <remarks></remarks>
    Private Function IsAdditionalColumn(ByVal ColumnName As String) As Boolean
        Dim flag As Boolean = False

        ' The name is compared, ignoring case, against the five helper columns: send flag,
        ' duplicate, error, ID and Excel visibility. The error-hint column is excluded separately
        ' by GetFirstRecord.
        If String.Compare(ColumnName, _cColumnVersenden, True) = 0 OrElse _
            String.Compare(ColumnName, _cColumnDuplikat, True) = 0 OrElse _
                String.Compare(ColumnName, _cColumnError, True) = 0 OrElse _
                    String.Compare(ColumnName, _cColumnNameID, True) = 0 OrElse _
                        String.Compare(ColumnName, _cColumnExcelVisible, True) = 0 Then
            flag = True
        End If

        Return flag

    End Function

    ''' <summary>
    ''' returns Attachment number of column Link1 ..n
    ''' </summary>
    ''' <param name="ColumnName">column name</param>
    ''' <returns>Attachmentnr, when successful, 0 when failed</returns>
    ''' <remarks></remarks>
    Private Function GetAttachmentNumber(ByVal ColumnName As String) As Integer
        ' Stays 0 unless a number follows the first four characters.
        Dim number As Integer

        ' Number of leading characters skipped before the attachment number is parsed.
        Const measure As Integer = 4

        If ColumnName.Length > measure Then

            ' TryParse rejects any non-digit suffix. For example, "Link3a" yields 0 rather than 3.
            If Not Integer.TryParse(ColumnName.Substring(measure), number) Then
                number = 0
            End If

        End If

        Return number

    End Function

    ''' <summary>
    ''' looking for placeholder in Subject and Body of mail
    ''' </summary>
    ''' <returns>true, when successful, false when failed</returns>
    ''' <remarks></remarks>
    Private Function GetPlaceholders() As Boolean

        ' flag1 to flag4 start as True, so an empty subject or body part counts as passing.
        Dim flag As Boolean = True
        Dim flag1 As Boolean = True
        Dim flag2 As Boolean = True
        Dim flag3 As Boolean = True
        Dim flag4 As Boolean = True

        'Subject
        If Not String.IsNullOrEmpty(_Mail.Subject) Then
            ' Fills _PlaceholderSubject and _LinksSubject when the subject contains placeholders.
            flag1 = Me.GetPlaceholderFromExpression(_Mail.Subject, enMailRange.Subject)
        End If

        'Body (html)
        If Not String.IsNullOrEmpty(_Mail.HTMLBody) Then

            ' The HTML body is parsed before the plain text. Each GetPlaceholderFromExpression
            ' call clears _PlaceholderText, so the text parse must come last for its result to
            ' survive until the comparison.
            flag3 = Me.GetPlaceholderFromExpression(_Mail.HTMLBody, enMailRange.Html)

            'Body (text)
            If Not String.IsNullOrEmpty(_Mail.Body) Then
                ' If the plain body is empty, _PlaceholderText stays Nothing after the HTML call.
                ' CheckPlaceholdersFromTextAndHtml then reports success.
                flag2 = Me.GetPlaceholderFromExpression(_Mail.Body, enMailRange.Text)
            End If

            'check if all placeholders from text are in html-body
            flag4 = Me.CheckPlaceholdersFromTextAndHtml

        End If

        ' A single failing part makes the combined result False. Callers do not learn which part
        ' failed.
        If flag1 = False OrElse flag2 = False OrElse flag3 = False OrElse flag4 = False Then
            flag = False
        End If

        Return flag

    End Function

    ''' <summary>
    ''' adds items to listboxes and datagridviews
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrepareTables()

        ' Binding the worksheet names lets CheckDatasource read SelectedValue directly.
        lboWorksheets.DataSource = _Worksheets

        ' Without named ranges the list is disabled and the second tab, the one CheckDatasource
        ' treats as the named-range source, is hidden.
        If _NamedRanges IsNot Nothing Then
            With lboNamedRanges
                .ClearSelected()
                .DataSource = _NamedRanges
            End With
        Else
            lboNamedRanges.Enabled = False
            tc_table.TabPages(1).Hide()
        End If

    End Sub

    ''' <summary>
    ''' look for last selected datasource and autoselect it
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckForLastSelectedItem()

        ' Workbook, worksheet, named range and the worksheet/range choice all come from the user
        ' settings saved from an earlier selection.
        Dim datasource As String = My.Settings.Workbook
        ' Stored worksheet names carry the "$" that CheckDatasource appends, so every dollar sign
        ' is removed before matching the bound list. For example, "Sheet1$" becomes "Sheet1".
        Dim worksheet As String = My.Settings.Worksheet
        Dim namedrange As String

        'cut dollar sign off worksheet
        worksheet = worksheet.Replace("$", Nothing)

        'check last selection of sheet or table
        'if last worksheet is selected, select same worksheet in workbook
        Dim lastWorksheetSelected As Boolean = My.Settings.WorksheetSelected
        namedrange = My.Settings.NamedRange

        'only autoselect if last selection was in selected workbook
        If Not String.IsNullOrEmpty(datasource) AndAlso _
            String.Compare(tboWorkbook.Text, datasource, True) = 0 Then

            ' The stored WorksheetSelected flag decides which of the two lists is restored. Only
            ' one of them is ever selected.
            If lastWorksheetSelected AndAlso Not String.IsNullOrEmpty(worksheet) Then

                If _Worksheets IsNot Nothing Then
                    If _Worksheets.Contains(worksheet) Then
                        lboWorksheets.SelectedItem = worksheet
                    End If
                End If

            ElseIf Not lastWorksheetSelected AndAlso Not String.IsNullOrEmpty(namedrange) Then
                If _NamedRanges IsNot Nothing Then
                    If _NamedRanges.Contains(namedrange) Then
                        lboNamedRanges.SelectedItem = namedrange
                        ' Switching to the second tab matters, because CheckDatasource reads the
                        ' named-range list whenever the tab index is not 0.
                        tc_table.SelectedTab = tc_table.TabPages(1)
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' check if last used datasource in selected workbook can be selected
    ''' </summary>
    ''' <param name="Datasource">datasource</param>
    ''' <remarks></remarks>
    Private Sub CheckForDatasourceInWorkbook(ByVal Datasource As String)

        ' A trailing "$" marks a worksheet, as produced by CheckDatasource. Any other text is
        ' looked up as a named range.
        If Datasource.EndsWith("$") Then

            Dim worksheet As String = Datasource.Replace("$", Nothing)

            ' Unlike CheckForLastSelectedItem, neither list is null-checked here, so both must be
            ' set before this is called.
            If _Worksheets.Contains(worksheet) Then
                lboWorksheets.SelectedItem = worksheet
            End If

        Else

            If _NamedRanges.Contains(Datasource) Then
                lboNamedRanges.SelectedItem = Datasource
                tc_table.SelectedTab = tc_table.TabPages(1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' disables Cc/Bcc-controls if there is no such column in datasource
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisableCcBccControls()

        ' The boxes are unchecked as well as disabled. SendEmails reads only Checked, so this also
        ' stops Cc and Bcc from being sent.
        chkCc.Checked = False
        chkCc.Enabled = False

        chkBcc.Checked = False
        chkBcc.Enabled = False

    End Sub

    ''' <summary>
    ''' get placeholders in subject
    ''' </summary>
    ''' <returns>true, when placeholders complete, false when missing value</returns>
    ''' <remarks></remarks>
    Private Function GetPlaceholderSubject() As Boolean
        _PlaceholderSubject = Nothing
        Dim flag As Boolean

        ' The checker matches the subject against the first-record columns, so GetFirstRecord must
        ' have filled _lstColumns first.
        Dim lrec As New clsCheckPlaceholder
        With lrec
            .Expression = _Mail.Subject
            .Columns = _lstColumns
        End With

        ' FindPlaceholders returns the number found. The collection and the flag are taken over
        ' only when it is above zero.
        If lrec.FindPlaceholders > 0 Then
            _PlaceholderSubject = lrec.Placeholders
            flag = Not lrec.MissingPlaceholder
        End If

        lrec = Nothing

        Return flag

    End Function

    ''' <summary>
    ''' looking for placeholders in Expression of MailRange and adds to collection
    ''' </summary>
    ''' <param name="Expression">Subject, Text or HTML</param>
    ''' <param name="MailRange">enMailRange.Subject or enMailRange.Html or enMailRange.Text</param>
    ''' <returns>true, when successful, false when failed</returns>
    ''' <remarks></remarks>
    Private Function GetPlaceholderFromExpression(ByVal Expression As String, _
                                                  ByVal MailRange As enMailRange) As Boolean

        ' Starts as True, so an expression without any placeholder counts as success.
        Dim res As Boolean = True
        ' Cleared on every call, whatever MailRange is. Only a call for enMailRange.Text can set
        ' it again.
        _PlaceholderText = Nothing

        Dim lplaceholder As New clsCheckPlaceholder

        With lplaceholder
            .Expression = Expression
            ' The placeholders are matched against the columns collected by GetFirstRecord. That
            ' method must run before this one.
            .Columns = _lstColumns
            .MailRange = MailRange
        End With

        ' When no placeholder is found, only _PlaceholderText has been reset. The subject and HTML
        ' collections and all Links fields keep what they held before.
        If lplaceholder.FindPlaceholders() > 0 Then


            ' The found placeholders and links are stored in the field pair of the mail part,
            ' where SendEmails and the comparison step pick them up.
            Select Case MailRange
                Case enMailRange.Subject

                    _PlaceholderSubject = lplaceholder.Placeholders
                    _LinksSubject = lplaceholder.Links

                Case enMailRange.Text

                    _PlaceholderText = lplaceholder.Placeholders
                    _LinksText = lplaceholder.Links

                Case enMailRange.Html

                    _PlaceholderHtml = lplaceholder.Placeholders
                    _LinksHtml = lplaceholder.Links

            End Select

            ' The result is False as soon as the checker reports at least one missing placeholder.
            res = Not lplaceholder.MissingPlaceholder

        End If

        lplaceholder = Nothing

        Return res

    End Function

    ''' <summary>
    ''' check if all placeholders from text are in html-body
    ''' </summary>
    ''' <returns>true, when all placeholders from body (text) are within Html, false when failed</returns>
    ''' <remarks>Unsupported placeholder in HTML if placeholders from body (text) not in html-body</remarks>
    Private Function CheckPlaceholdersFromTextAndHtml() As Boolean

        _CountErrorFormattingAndSpelling = 0

        ' Without text placeholders there is nothing to compare, and the result is True.
        If _PlaceholderText IsNot Nothing Then

            If _PlaceholderHtml IsNot Nothing Then

                ' Every text placeholder name is looked up in the HTML. For example, text
                ' {A, B, C} against HTML {A, B} flags C.
                If _PlaceholderText.Count > 0 Then

                    Dim flag As Boolean = True
                    'important placeholders from body (Text) not in html-body: check formatting and spelling note
                    For Each pTextPlaceholder As clsPlaceholder In _PlaceholderText

                        ' Each text placeholder absent from the HTML is marked not OK with the
                        ' formatting-and-spelling note. The name test ignores case.
                        If Not ExistsPlaceholderHtml(pTextPlaceholder.PlaceholderName) Then
                            flag = False

                            ' Only placeholders still marked OK are changed, so an annotation set
                            ' earlier by the checker is not overwritten.
                            If pTextPlaceholder.IsPlaceholderOk Then
                                pTextPlaceholder.IsPlaceholderOk = False
                                pTextPlaceholder.Annotation = _CheckFormattingAndSpelling
                            End If

                        End If
                    Next

                    ' The result is False as soon as one name is missing from the HTML.
                    CheckPlaceholdersFromTextAndHtml = flag

                Else
                    'all important placeholders from body (Text) are in html-body
                    CheckPlaceholdersFromTextAndHtml = True

                End If

            Else

                ' With no HTML placeholders at all, every text placeholder still marked OK gets
                ' the note. The function's return value is not assigned in this branch, so it
                ' returns the Boolean default, False.
                For Each pTextPlaceholder As clsPlaceholder In _PlaceholderText
                    If pTextPlaceholder.IsPlaceholderOk Then
                        pTextPlaceholder.IsPlaceholderOk = False
                        pTextPlaceholder.Annotation = _CheckFormattingAndSpelling
                    End If
                Next

            End If

        Else

            CheckPlaceholdersFromTextAndHtml = True

        End If

    End Function

    ''' <summary>
    ''' search for placeholder in Html-colection
    ''' </summary>
    ''' <param name="PlaceholderName">placeholder name</param>
    ''' <returns>true, when successful, false when failed</returns>
    ''' <remarks></remarks>
    Private Function ExistsPlaceholderHtml(ByVal PlaceholderName As String) As Boolean

        ' Linear search ignoring case. When nothing matches, the return value stays at its
        ' default, False. It needs _PlaceholderHtml to be set, which the only caller checks
        ' beforehand.
        For Each pHtmlPlaceholder As clsPlaceholder In _PlaceholderHtml
            If String.Compare(pHtmlPlaceholder.PlaceholderName, PlaceholderName, True) = 0 Then
                ExistsPlaceholderHtml = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' check if PasswordColumn and attachments exist in message
    ''' </summary>
    ''' <returns>true, when successful, false when failed</returns>
    ''' <remarks>Function is for txt and csv datasources</remarks>
    Private Function CheckColumnPasswordAndAttachments() As Boolean

        Dim flag As Boolean

        ' Both conditions are required: at least one attachment column and a password column.
        ' After that the text placeholders are searched before the subject. HTML placeholders are
        ' not consulted.
        If _CountAttachmentColumns > 0 And _ExistsPasswordColumn Then
            If ExistsColumnPassword(_PlaceholderText) Then
                flag = True
            Else
                If ExistsColumnPassword(_PlaceholderSubject) Then
                    flag = True
                End If
            End If
        End If

        Return flag

    End Function

    ''' <summary>
    ''' search for PasswordColumn in Placeholder-collection
    ''' </summary>
    ''' <param name="Placeholders">Placeholder</param>
    ''' <returns>true, when successful, false when failed</returns>
    ''' <remarks>Function is for txt and csv datasources</remarks>
    Private Function ExistsColumnPassword(ByVal Placeholders As clsPlaceholders) As Boolean

        ' A collection that is Nothing yields False.
        If Placeholders IsNot Nothing Then

            For Each placeholder As clsPlaceholder In Placeholders

                ' Same substring rule as the password-column detection in GetFirstRecord, applied
                ' to placeholder names.
                If placeholder.PlaceholderName.IndexOf(_ColumnNamePassword, StringComparison.InvariantCultureIgnoreCase) >= 0 Or _
                placeholder.PlaceholderName.IndexOf(_cPassword, StringComparison.InvariantCultureIgnoreCase) >= 0 Then
                    ExistsColumnPassword = True
                    Exit For
                End If

            Next

        End If

    End Function

    ''' <summary>
    ''' looking for datasource for Recipients
    ''' </summary>
    ''' <returns>datasource of recipients table, string.empty when no selection was made</returns>
    ''' <remarks></remarks>
    Private Function CheckDatasource() As String

        ' Stays Nothing when the active list has no selection.
        CheckDatasource = Nothing

        'recipients table and Placeholders-collection
        If tc_table.SelectedIndex = 0 Then

            If lboWorksheets.SelectedIndex >= 0 Then
                ' The appended "$" marks the source as a worksheet. CheckForDatasourceInWorkbook
                ' and PrepareLastPanel rely on that suffix.
                CheckDatasource = lboWorksheets.SelectedValue.ToString & "$"
            End If

        Else

            If lboNamedRanges.SelectedIndex >= 0 Then
                CheckDatasource = lboNamedRanges.SelectedValue.ToString
            End If

        End If

    End Function

    ''' <summary>
    ''' check if column value is valid email-address
    ''' </summary>
    ''' <returns>true, when valid email-address, false when failed</returns>
    ''' <remarks></remarks>
    Private Function CheckEmailColumn() As Boolean

        Dim flag As Boolean
        Dim lemailOk As Boolean = True

        ' dgvColumn is bound to _lstColumns, so the current row's bound item is the clsRecord of
        ' the column the user picked.
        Dim lrecord As clsRecord = dgvColumn.CurrentRow.DataBoundItem
        With lrecord

            ' The value is trimmed before validation. An empty or missing first-row value is
            ' always rejected as an invalid address.
            If Not String.IsNullOrEmpty(.Value) Then
                lemailOk = CheckEmailAddress(.Value.Trim, _EmailDelimiter)
            Else
                lemailOk = False
            End If

        End With

        If lemailOk Then

            'no changes of Cc and Bcc column
            If String.Compare(lrecord.ColumnName, _cColumnCc, True) <> 0 AndAlso _
                String.Compare(lrecord.ColumnName, _cColumnBcc, True) <> 0 Then

                flag = True
                _EmailColumn = lrecord.ColumnName

            Else

                _EmailColumn = Nothing
                _ErrorMessage = _ErrorInvalidEmailColumn

            End If

        Else

            _ErrorMessage = _ErrorInvalidEmailAddress
            _EmailColumn = Nothing

        End If

        ' True only when a valid, non-Cc, non-Bcc column was accepted.
        Return flag

    End Function

    ''' <summary>
    ''' prepares Datagrid of Recipients with one row
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrepareDatagridFirstRecord()

        Dim column As String = My.Resources.frmSerienmailStrings.DataColumnColumn
        Dim value As String = My.Resources.frmSerienmailStrings.DataColumnValue

        With dgvColumn

            ' Setting the source to Nothing first forces the grid to regenerate its columns from
            ' the new list.
            .DataSource = Nothing
            .DataSource = _lstColumns
            .ClearSelection()
            .ReadOnly = True
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .Columns(0).HeaderText = column
            ' The name column takes 30 % and the value column 70 % of the grid width. The column
            ' indexes follow the property order of clsRecord.
            .Columns(0).Width = .Width * 0.3
            .Columns(1).Visible = False 'picklist in matching: system column which contains column type
            .Columns(2).HeaderText = value
            .Columns(2).Width = .Width * 0.7

            'display first row with email address
            'if there are no datasource(s) with email addresses column: _IndexEmailColumn = -1
            'and no row selection
            If _IndexEmailColumn >= 0 Then
                ' _IndexEmailColumn counts positions in _lstColumns, so it addresses the matching
                ' grid row directly. The row is selected, made current and scrolled into view.
                .Rows(_IndexEmailColumn).Selected = True
                .CurrentCell = dgvColumn(0, _IndexEmailColumn)
                .FirstDisplayedScrollingRowIndex = _IndexEmailColumn
            End If

        End With

    End Sub

    ''' <summary>
    ''' prepares Datagrid of Placeholders found in mail
    ''' </summary>
    ''' <param name="dgv">datagridview Placeholder</param>    
    ''' <param name="Placeholders">Placeholder-collection</param>    
    ''' <remarks></remarks>
    Private Sub PrepareDatagridPlaceholder(ByRef dgv As DataGridView, ByRef Placeholders As clsPlaceholders)


        Dim style As New DataGridViewCellStyle

        Dim placeholder As String = My.Resources.frmSerienmailStrings.Placeholder
        Dim mandatory As String = My.Resources.frmSerienmailStrings.Mandatory
        Dim notice As String = My.Resources.frmSerienmailStrings.Notice
        'center OK-column in datagrid
        style.Alignment = DataGridViewContentAlignment.MiddleCenter

        With dgv

            .DataSource = Nothing
            .DataSource = Placeholders
            .ClearSelection()
            ' The grid is editable, but columns 0, 2 and 3 are locked below, so only the mandatory
            ' column (1) can be changed by the user.
            .ReadOnly = False
            .MultiSelect = False
            .Columns(0).HeaderText = placeholder
            .Columns(1).HeaderText = mandatory
            .Columns(2).HeaderText = "OK"
            .Columns(2).HeaderCell.Style = style
            .Columns(3).HeaderText = notice
            ' Widths add up to the full grid width: 35 %, 10 %, 5 % and 50 %.
            .Columns(0).Width = .Width * 0.35
            .Columns(1).Width = .Width * 0.1
            .Columns(2).Width = .Width * 0.05
            .Columns(3).Width = .Width * 0.5
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(3).DefaultCellStyle.ForeColor = Color.Red
            .Columns(0).ReadOnly = True
            .Columns(2).ReadOnly = True
            .Columns(3).ReadOnly = True
        End With

    End Sub

    ''' <summary>
    ''' prepares datagrid of recipient's table
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrepareDatagridRecipients()

        With dgvRecipients

            ' Clearing the columns before rebinding lets the grid regenerate them for the new
            ' table.
            .Columns.Clear()
            .DataSource = Nothing
            .DataSource = _dtRecipients
            Me.AddCheckboxColumn(dgvRecipients)
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False

            'Spalten freeze
            .Columns(_cColumnVersenden).Frozen = True

            'spalten hide (privater Gebrauch)
            .Columns(_cColumnDuplikat).Visible = False
            .Columns(_cColumnError).Visible = False
            .Columns(_cColumnExcelVisible).Visible = False
            .Columns(_cColumnErrorHint).Visible = False

            ' These positional indexes assume the leading columns of the table. Columns 2 and 3
            ' stay frozen together with the send column while the rest scrolls.
            .Columns(3).Width = 200
            .Columns(2).Frozen = True
            .Columns(3).Frozen = True
            If .ColumnCount >= 4 Then
                .Columns(4).Width = 200
            End If
            ' The wider divider marks the right edge of the frozen area.
            .Columns(3).DividerWidth = 2
            .Columns(_cColumnVersenden).Width = 70

            'make every column readonly, except checkbox column
            For counter As Integer = 0 To .Columns.Count - 1
                If String.Compare(.Columns(counter).Name, _cColumnVersenden, True) <> 0 Then
                    .Columns(counter).ReadOnly = True
                End If
            Next

            'caption text of SendEmail column
            .Columns(_cColumnVersenden).HeaderText = _ColumnSending

        End With

    End Sub

    ''' <summary>
    ''' add DataGridViewCheckBoxColumn to recipient datagrid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddCheckboxColumn(ByRef dgv As DataGridView)
        ' Removes the column that binding generated for the send flag, so it can be recreated as a
        ' checkbox bound to the same field.
        dgv.Columns.Remove(_cColumnVersenden)

        Dim checkBox As New DataGridViewCheckBoxColumn
        With checkBox
            .ThreeState = False
            .ValueType = GetType(Boolean)
            ' Unchecked writes 0 and checked writes -1 into the row. The filters "SendEmail IN (1,
            ' -1)" and the 0 written by ChangeStatusVersenden and MarkErrorRecords match these
            ' values.
            .FalseValue = 0
            .TrueValue = -1
            .DataPropertyName = _cColumnVersenden
            .HeaderText = _cColumnVersenden
            .Name = _cColumnVersenden
            ' The column is added last but displayed first.
            .DisplayIndex = 0
        End With
        dgv.Columns.Add(checkBox)

    End Sub

    ''' <summary>
    ''' adds controls to panel workbook
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PreparePanelWorkbook()
        ' Deleting recent-workbook entries is only possible when the list holds at least one.
        btnDeleteRegistryKey.Enabled = lboMRU.Items.Count > 0
    End Sub

    ''' <summary>
    ''' prepares control of last form panel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrepareLastPanel()
        tboFilename.Text = tboWorkbook.Text

        ' Worksheet sources carry the "$" added by CheckDatasource. It is cut off for display,
        ' while named ranges are shown as they are.
        If _Datasource.EndsWith("$") Then
            tboDatasource.Text = clsFunctions.CutRightCharacters(_Datasource, "$")
        Else
            tboDatasource.Text = _Datasource
        End If

        tboEMailColumn.Text = _EmailColumn

        'display info values
        tboCountRecords.Text = _dtRecipients.Rows.Count.ToString
        ' Shows the count from the last CountSelectedRecords run, which must be called first to be
        ' current.
        tboSelected.Text = _CountSelectedRecords.ToString

    End Sub

    ''' <summary>
    ''' prepares control of recipient panel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PreparePanelRecipients()

        ' The error and duplicate counts come from MarkErrorRecords and
        ' CheckForDuplicateEmailAddresses. Those must run before this panel is filled.
        tboCountRecords2.Text = _dtRecipients.Rows.Count.ToString
        tboSelected2.Text = _CountSelectedRecords.ToString
        tboErrorRecords.Text = _CountErrorRecords.ToString
        tboDuplicates.Text = _CountDuplicates.ToString

        ' A test mail needs at least one visible row.
        btnTestEmail.Enabled = dgvRecipients.RowCount > 0

    End Sub

    ''' <summary>
    ''' sets message text for datagrid in Recipient panel
    ''' </summary>
    ''' <returns>text message</returns>
    ''' <remarks></remarks>
    Private Function GetMessageText() As String

        Dim message As New StringBuilder

        ' Each notice goes on its own line. The password/attachment error is appended last,
        ' without a trailing line break.
        If _IsOutlookOffline Then
            message.AppendLine(_MessageOutlookOffline)
        Else
            message.AppendLine(_MessageOutlookOnline)
        End If
        If _CountAttachmentColumns = 0 Then
            message.AppendLine(_MessageNoAttachmentColumns)
        End If

        If _ExistsColumnPasswordAndAttachments Then
            message.Append(_ErrorPasswordAttachment)
        End If

        Return message.ToString

    End Function

    Public Sub GetRegistryKeys()

        Try

            Dim registry As New clsRegistry

            'clear old recent workbooks
            lboMRU.Items.Clear()

            'fill listbox with most recent used workbooks
            With registry

                Dim values() As String = .GetRegistryValues

                If values.Length > 0 Then

                    ' Mono's registry lists the names in hash order; by length, then text, gives
                    ' Datenquelle1..20 in number order, as DeleteRegistryKey (list index + 1) expects.
                    For Each value As String In values.OrderBy(Function(v) v.Length).ThenBy(Function(v) v)

                        ' Only values whose names start with "Datenquelle" are treated as recent
                        ' workbooks. The match is case-sensitive.
                        If value.StartsWith("Datenquelle") Then
                            lboMRU.Items.Add(.GetRegistryValue(value))
                        End If

                    Next

                End If

            End With

        Catch ex As Exception
            'nothing to do
        End Try

    End Sub

    ''' <summary>
    ''' sets checkbox status "SendEmail" (send)
    ''' </summary>
    ''' <param name="Status">Status</param>
    ''' <remarks></remarks>
    Private Sub ChangeStatusVersenden(ByVal Status As Integer)

        Try

            With _dtRecipients
                For Each row As DataRow In _dtRecipients.Rows
                    ' Rows flagged as erroneous are always reset to 0, so "select all" never
                    ' selects a recipient with an invalid address.
                    If CBool(row.Item(_cColumnError)) Then
                        row.Item(_cColumnVersenden) = 0
                    Else
                        row.Item(_cColumnVersenden) = Status
                    End If
                Next
            End With

            dgvRecipients.Refresh()

        Catch ex As Exception
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' check if duplicate email address exists
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckForDuplicateEmailAddresses()

        Dim email As String
        ' Maps each lower-cased address to the row index of its first occurrence, so that row can
        ' be flagged once a second one appears.
        _EmailAddresses = New Dictionary(Of String, Integer)
        _CountDuplicates = 0

        Try

            With _dtRecipients

                For i As Integer = 0 To .Rows.Count - 1

                    ' get email address from datatable
                    email = .Rows(i).Item(_EmailColumn).ToString.ToLower

                    ' Empty and DBNull cells are skipped and never count as duplicates.
                    If Not String.IsNullOrEmpty(email) Then

                        ' looking in dictionary for existing email address
                        If _EmailAddresses.ContainsKey(email) Then

                            ' set "Duplicate" in first double record and
                            .Rows(_EmailAddresses(email)).Item(_cColumnDuplikat) = True

                            ' in all consecutive record
                            _CountDuplicates += 1
                            ' For example, with the same address in rows 0, 3 and 5, all three
                            ' rows are flagged and _CountDuplicates ends at 2. Only repeats are
                            ' counted, not the first occurrence.
                            .Rows(i).Item(_cColumnDuplikat) = True

                        Else

                            ' add email address to dictionary
                            _EmailAddresses.Add(email, i)

                        End If

                    End If
                Next

            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, _cApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' selected records for mailing
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CountSelectedRecords()

        Try

            Dim lview As DataView = New DataView

            _dtRecipients.TableName = "Recipients"
            lview.Table = _dtRecipients
            ' The filter names the "SendEmail" column literally and accepts both 1 and -1 as
            ' selected.
            lview.RowFilter = "SendEmail IN (1, -1) "

            _CountSelectedRecords = lview.Count

        Catch ex As Exception
            ' Any failure, such as a missing column in the filter, reports zero selected records
            ' instead of an error.
            _CountSelectedRecords = 0
            Return
        End Try

    End Sub

    ''' <summary>
    ''' flag erroneous email addresses
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MarkErrorRecords()

        _CountErrorRecords = 0

        ' Without a chosen mail column no row is checked, and the error count stays 0.
        If Not String.IsNullOrEmpty(_EmailColumn) Then

            'Check and set flag error
            With _dtRecipients

                For i As Integer = 0 To .Rows.Count - 1

                    Dim row As DataRow = .Rows(i)

                    ' DBNull turns into an empty string here and fails the check. An invalid main
                    ' address also unticks the row for sending.
                    If Not CheckEmailAddress(row.Item(_EmailColumn).ToString.Trim, _EmailDelimiter) Then
                        row.Item(_cColumnError) = -1
                        row.Item(_cColumnVersenden) = 0

                        ' Only a DBNull cell counts as a missing address. An empty or whitespace
                        ' string is reported as not valid.
                        If row.Item(_EmailColumn) Is DBNull.Value Then
                            row.Item(_cColumnErrorHint) = _ErrorMissingEmailAddress
                        Else
                            row.Item(_cColumnErrorHint) = _ErrorEmailAddressNotValid
                        End If

                        _CountErrorRecords += 1

                    Else
                        'looking for invalid address in Cc
                        If _ExistsColumnCc AndAlso _
                            Not row.Item(_cColumnCc) Is DBNull.Value AndAlso _
                                Not CheckEmailAddress(row.Item(_cColumnCc).ToString.Trim, _EmailDelimiter) Then

                            row.Item(_cColumnError) = -1
                            row.Item(_cColumnVersenden) = 0
                            row.Item(_cColumnErrorHint) = _ErrorCcAddressNotValid
                            _CountErrorRecords += 1

                        'looking for invalid address in Bcc
                        ElseIf _ExistsColumnBcc AndAlso _
                            Not row.Item(_cColumnBcc) Is DBNull.Value AndAlso _
                                Not CheckEmailAddress(row.Item(_cColumnBcc).ToString.Trim, _EmailDelimiter) Then

                            row.Item(_cColumnError) = -1
                            row.Item(_cColumnVersenden) = 0
                            row.Item(_cColumnErrorHint) = _ErrorBccAddressNotValid
                            _CountErrorRecords += 1
                        End If

                    End If

                Next

            End With

        End If

    End Sub

    ''' <summary>
    ''' change datasource of combobox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeDatasourceOfComboBoxSelection(ByVal SelectedOption As clsRecordSelection.enSelectionRecord)

        Dim view As DataView
        Dim filter As String = Nothing
        Dim datagrid As DataGridView = dgvRecipients

        ' Option 0 shows the whole table. Every other option binds a filtered DataView over the
        ' same table, so checkbox edits still reach _dtRecipients.
        If SelectedOption = 0 Then
            datagrid.DataSource = _dtRecipients
        Else

            _dtRecipients.TableName = "Recipients"
            view = New DataView

            'define filter for selection
            Select Case SelectedOption

                Case clsRecordSelection.enSelectionRecord.Selected
                    filter = "SendEmail IN (1, -1) "

                Case clsRecordSelection.enSelectionRecord.Duplicate
                    filter = "Duplicate IN (1, -1) "

                Case clsRecordSelection.enSelectionRecord.NonSelected
                    ' Rows whose send flag was never set (NULL) count as not selected, along with
                    ' 0.
                    filter = "SendEmail IS NULL OR SendEmail = 0 "

                Case clsRecordSelection.enSelectionRecord.Incorrect
                    filter = "ErrorInRow IN (1, -1) "

                Case clsRecordSelection.enSelectionRecord.ExcelVisible
                    ' UnvisibleRecordsExcel is called before the Excel visibility filter is
                    ' applied.
                    UnvisibleRecordsExcel()
                    filter = "ExcelVisible IN (1, -1) "

                Case clsRecordSelection.enSelectionRecord.ExcelInVisible
                    UnvisibleRecordsExcel()
                    filter = "ExcelVisible = 0 "

            End Select

            view.Table = _dtRecipients
            view.RowFilter = filter
            datagrid.DataSource = view

        End If

    End Sub

    ''' <summary>
    ''' send emails
    ''' </summary>
    ''' <returns>true, when all mails are send, false if errors occurred</returns>
    ''' <remarks></remarks>
    Private Function SendEmails() As Boolean

        Dim flag As Boolean = True
        ' Marks a send run in progress. The Finally block clears it again even when sending
        ' throws.
        pSendingEmails = True
        pIsSendingCancelled = False
        _ErrorMessage = Nothing
        ' The counters from a previous run are cleared, so the end message reflects only this run.
        _CountSendMails = 0
        _CountNotSendMails = 0
        _CountErrorsUnknownName = 0
        _ErrorMailHasChanged = False

        Try

            'starttime & message
            _StartTime = Now()
            _StartMessage = GetStartMessage()
            tboHinweise.Text = _StartMessage

            'create mail
            _send = New clsSendEmail

            ' The sender receives the mail item, the subject and text placeholders and links, the
            ' recipients table, attachments, header columns and the option checkboxes as they
            ' stand at this moment.
            With _send
                .olMail = _Mail
                .LinksSubject = _LinksSubject
                .LinksText = _LinksText
                .EmailColumn = _EmailColumn
                .IDcolumn = _cColumnNameID
                .Recipients = _dtRecipients
                .PlaceholderSubject = _PlaceholderSubject
                .PlaceholderText = _PlaceholderText
                .Attachments = _Attachments
                .EmailHeaderPropertyColumns = _EmailHeaderPropertyColumns
                .CopyInSendObjects = chkCopy.Checked
                ' When attachment columns and a password column come together, the attachments are
                ' passed with the ignore flag set.
                .IgnoreAttachments = _ExistsColumnPasswordAndAttachments
                .TestRun = chkTestrun.Checked
                .WithCc = chkCc.Checked
                .WithBcc = chkBcc.Checked
                ' The delay values are handed over only when delayed sending is ticked. Otherwise
                ' the sender's own defaults stay in effect.
                If chkZeitversetzt.Checked Then
                    .DelayAfterRecords = CInt(nudRecords.Value)
                    .DelayInMinutes = CInt(nudMinutes.Value)
                End If
                'send mails
                .Send(False)
                _CountSendMails = .CountSendmails
                _CountNotSendMails = .CountErrors
                _CountErrorsUnknownName = .CountErrorsUnknownName
                _ErrorMailHasChanged = .ErrorMailHasChanged
                ' An error text from the sender makes the result False. The counters above are
                ' still taken over, so partial results remain visible.
                If Not String.IsNullOrEmpty(.ErrorMessage) Then
                    flag = False
                    _ErrorMessage = .ErrorMessage
                End If

                'endtime & message
                _EndTime = Now()
                ' The end message is written only when no exception occurred.
                tboHinweise.Text = GetEndMessage()

            End With

        Catch ex As Exception
            _ErrorMessage = ex.Message
            flag = False
        Finally
            pSendingEmails = False
        End Try

        Return flag

    End Function

    ''' <summary>
    ''' looking for an e-mail column in datasource by its name
    ''' </summary>
    ''' <returns>true, when successful, false when failed</returns>
    ''' <remarks></remarks>
    Private Function LookForEMailColumn(ByVal ColumnName As String, _
                                        ByVal Value As String) As Boolean

        ' These names are matched as case-sensitive substrings of the column name. For example,
        ' "Private E-Mail" matches through "E-Mail", while "email" matches none of them.
        Dim columnArray() As String = New String() {"E-Mail", "EMail", "Mail", "Empfänger"}
        Dim flag As Boolean = False

        For i As Integer = columnArray.GetLowerBound(0) To columnArray.GetUpperBound(0)
            ' Every matching name tests the same Value. For example, column "EMail" with value "x"
            ' matches "EMail" and "Mail", but both validations fail and the result is False.
            If ColumnName.IndexOf(columnArray(i)) >= 0 Then
                If clsFunctions.IsValidEMailAddress(Value) Then
                    flag = True
                    Exit For
                End If
            End If
        Next

        Return flag

    End Function

End Class

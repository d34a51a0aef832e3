Imports Serienmail.clsFunctions

Partial Public Class frmSerienmail
    Inherits System.Windows.Forms.Form

#Region "Controls"
#End Region

#Region "Properties"
    'Paging
    ''' <summary>
    ''' Declared WithEvents so the form can handle events raised by the sending object.
    ''' </summary>
    Private WithEvents _send As clsSendEmail
#End Region

#Region "Ressourcen"
#End Region

    ''' <summary>
    ''' Highlights the current wizard step and shows its page. Every numbered control in tlb_sample
    ''' is reset to white. Then the step button named b_ plus _PageNumber turns light blue, and the
    ''' panel named p_ plus _PageNumber in p_container is brought to the front. For example, page 3
    ''' highlights b_3 and shows p_3. Finally, the navigation buttons are enabled or disabled to
    ''' match the position of the page.
    ''' </summary>
    Private Sub UpdateUI()
        '****************************************************************
        'User Interface hinsichtlich Buttons und Panel aktualisieren:
        '****************************************************************
        For Each mycontrol As Control In tlb_sample.Controls
            ' Every control in tlb_sample needs a name of at least three characters, or Substring
            ' throws. Only names whose third character is a digit count as step buttons and are
            ' reset.
            Dim ButtonText As String = mycontrol.Name.Substring(2, 1)
            Dim i As Integer = 0
            If Integer.TryParse(ButtonText, i) Then
                mycontrol.BackColor = System.Drawing.Color.White
            End If
        Next

        ' Controls.Item looks up by name, so b_N and p_N must exist for every page from 1 to
        ' _PageCount. A missing name returns Nothing here and the property access fails.
        tlb_sample.Controls.Item(_cButton & _PageNumber.ToString).BackColor = System.Drawing.Color.LightBlue
        p_container.Controls.Item(_cPanel & _PageNumber.ToString).BringToFront()

        ' On the first page only Next is enabled. On the last page Previous and Finish are
        ' enabled. Every page in between allows Next and Previous but not Finish.
        If _PageNumber = 1 Then
            b_next.Enabled = True
            b_previous.Enabled = False
            b_finish.Enabled = False
        ElseIf _PageNumber = _PageCount Then
            b_next.Enabled = False
            b_previous.Enabled = True
            b_finish.Enabled = True
        Else
            b_next.Enabled = True
            b_previous.Enabled = True
            b_finish.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Sets the context menu captions of the recently-used list from the resource strings, so they
    ''' follow the current UI culture.
    ''' </summary>
    Private Sub CheckCurrentUiCulture()
        ' Context menu:
        Me.tsmDeleteFromMru.Text = My.Resources.frmSerienmailStrings.TsmDeleteFromMruText
        Me.tsmOpenWorkbook.Text = My.Resources.frmSerienmailStrings.TsmOpenWorkbookText
    End Sub

    ''' <summary>
    ''' Reads the name of the registry value through GetRegKeyEmailHeader and then its content
    ''' through GetVBSetting. The flag is only ever set to True here, never back to False.
    ''' </summary>
    Private Sub CheckRegistryKeyEmailHeader()
        Dim vbs As String = GetRegKeyEmailHeader()
        Dim keyvalue As String = GetVBSetting(vbs)

        ' Case-insensitive comparison; only the exact text "1" turns the e-mail header option on.
        If String.Compare(keyvalue, "1", True) = 0 Then
            _IsWithEmailHeader = True
        End If
    End Sub

    ''' <summary>
    ''' Binds the record filter options to cboSelection. The combo shows SelectionName, and
    ''' SelectedValue yields the enSelectionRecord value. Index 0, All, is preselected.
    ''' </summary>
    Private Sub FillComboboxSelection()
        Dim SelectionList As New List(Of clsRecordSelection)
        SelectionList.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionAll, clsRecordSelection.enSelectionRecord.All))
        SelectionList.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionSelected, clsRecordSelection.enSelectionRecord.Selected))
        SelectionList.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionNotSelected, clsRecordSelection.enSelectionRecord.NonSelected))
        SelectionList.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionDuplicates, clsRecordSelection.enSelectionRecord.Duplicate))
        SelectionList.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionOnlyErroneous, clsRecordSelection.enSelectionRecord.Incorrect))
        SelectionList.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionExcelVisible, clsRecordSelection.enSelectionRecord.ExcelVisible))
        SelectionList.Add(New clsRecordSelection(My.Resources.frmSerienmailStrings.RecordSelectionExcelNotVisible, clsRecordSelection.enSelectionRecord.ExcelInVisible))

        With Me.cboSelection
            .DataSource = SelectionList
            .DisplayMember = "SelectionName"
            .ValueMember = "SelectionOption"
            .SelectedIndex = 0
        End With

        ' Flag damit klar, dass Combobox gesetzt ist:
        _ComboBoxSelectionInitialized = True
    End Sub

#Region "Outlook"


    '******************************************************************
    'Daten aus Outlook Custom Properties holen:
    '******************************************************************

#End Region

#Region "Excel"

    Public Property Subject As String
        Get
            Return _Subject
        End Get
        Set(value As String)
            _Subject = value
        End Set
    End Property

    Public Property Mail As Microsoft.Office.Interop.Outlook.MailItem
        Get
            Return _Mail
        End Get
        Set(value As Microsoft.Office.Interop.Outlook.MailItem)
            _Mail = value
        End Set
    End Property

    Public ReadOnly Property CloseEmailWindow As Boolean
        Get
            Return _CloseEmailWindow
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns True only when a path is entered and the file exists. In every other case
    ''' _ErrorMessage says why. For a missing file, the "%" in the resource text is replaced by the
    ''' entered path. _ErrorMessage is cleared first, so an earlier message never remains after
    ''' success.
    ''' </summary>
    Private Function CheckFile() As Boolean
        Dim bReturn As Boolean = False

        Try
            _ErrorMessage = String.Empty
            If Me.tboWorkbook.TextLength > 0 Then
                If IO.File.Exists(tboWorkbook.Text) Then
                    bReturn = True
                Else
                    _ErrorMessage = _ErrorExcelFile.Replace("%", tboWorkbook.Text)
                End If
            Else
                _ErrorMessage = _NoExcelFile
            End If
        Catch ex As Exception
            _ErrorMessage = ex.Message
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Adds the current workbook path to the recently-used registry list under the term
    ''' "Datenquelle", capped at 20 entries. Returns True in every case, because any exception from
    ''' clsMru is caught and discarded.
    ''' </summary>
    Private Function WriteRegistryKey() As Boolean
        Dim bReturn As Boolean = True

        Try
            _ErrorMessage = String.Empty

            Dim mruRegistry As New clsMru
            With mruRegistry
                .MaxEntries = _cMaxEntriesRegistry
                .Term = "Datenquelle"
                .KeyValue = tboWorkbook.Text
                .AddEntry()
            End With
        Catch ex As Exception

        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Registry entries are numbered from 1 while list box indexes start at 0, so selecting the
    ''' third item (index 2) deletes entry 3. With nothing selected, SelectedIndex is -1 and 0 is
    ''' passed. Like WriteRegistryKey, it always returns True.
    ''' </summary>
    Private Function DeleteRegistryKey() As Boolean
        Dim bReturn As Boolean = True

        Try
            Dim mruRegistry As New clsMru
            With mruRegistry
                .MaxEntries = _cMaxEntriesRegistry
                .Term = "Datenquelle"
                .DeleteEntry(lboMRU.SelectedIndex + 1)
            End With
        Catch ex As Exception

        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Returns True and fills tboWorkbook only when the mail carries a non-empty workbook property.
    ''' Otherwise it returns False and leaves the text box unchanged.
    ''' </summary>
    Private Function ExistsUserPropertyWorkbook() As Boolean
        Dim bReturn As Boolean
        Dim workbook As String

        workbook = GetUserPropertyText(_Mail, _cSerienmailWorkbook)

        If Not String.IsNullOrEmpty(workbook) Then
            Me.tboWorkbook.Text = workbook
            bReturn = True
        End If

        Return bReturn
    End Function

    Private Function GetUserPropertyValueDatasource() As String
        Return clsFunctions.GetUserPropertyText(_Mail, _cSerienmailDatasource)
    End Function

    ''' <summary>
    ''' Splits the stored property on semicolons, so "Anrede;Titel" yields two names. Entries are
    ''' used as-is, without trimming. A missing or empty property gives an empty list rather than
    ''' Nothing.
    ''' </summary>
    Private Function GetUserPropertyValueOptionalPlaceholders() As List(Of String)
        Dim OptionalUserProperty As String = Nothing
        Dim lstOptionalUserProperty As New List(Of String)

        OptionalUserProperty = clsFunctions.GetUserPropertyText(_Mail, _cSerienmailOptionalPlaceholders)
        If Not String.IsNullOrEmpty(OptionalUserProperty) Then
            lstOptionalUserProperty = OptionalUserProperty.Split(";"c).ToList
        End If

        Return lstOptionalUserProperty
    End Function

    ''' <summary>
    ''' Restores the workbook path last saved in the user settings.
    ''' </summary>
    Private Sub GetLastWorkbook()
        Me.tboWorkbook.Text = My.Settings.Workbook
    End Sub

    ''' <summary>
    ''' Marks each placeholder in _PlaceholderText as optional when its name appears in the mail's
    ''' optional list. The match is exact and case-sensitive through List.Contains. Placeholders are
    ''' changed in place and never set back to mandatory here. _PlaceholderText must already be
    ''' filled whenever the list is non-empty.
    ''' </summary>
    Private Sub CheckOptionalPlaceholdersFromUserProperties()
        Dim lstOptionalPlaceholderUserProperty As New List(Of String)
        lstOptionalPlaceholderUserProperty = GetUserPropertyValueOptionalPlaceholders()

        If lstOptionalPlaceholderUserProperty.Count > 0 Then
            Dim minlist As Integer
            Dim clsPlaceholder As clsPlaceholder
            minlist = _PlaceholderText.Count - 1

            For i = 0 To minlist
                clsPlaceholder = _PlaceholderText.Item(i)

                If lstOptionalPlaceholderUserProperty.Contains(clsPlaceholder.PlaceholderName) Then
                    clsPlaceholder.IsMandatory = False
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Appends registry values Datenquelle1 to Datenquelle20 to lboMRU. It stops at the first empty
    ''' value, so a gap ends the list. The list box is not cleared first. Any exception ends the
    ''' loading silently and keeps the items already added.
    ''' </summary>
    Private Sub GetRecentUsedFiles()
        Try
            Dim i As Integer
            Dim mruRegistry As New clsRegistry
            Dim FilePath As String

            For i = 1 To _cMaxEntriesRegistry
                FilePath = mruRegistry.GetRegistryValue("Datenquelle" & i.ToString)
                If FilePath.Length > 0 Then
                    lboMRU.Items.Add(FilePath)
                Else
                    Exit Sub
                End If
            Next i
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the workbook at the entered path and collects its worksheet and named range names.
    ''' _NamedRanges is replaced only when the workbook reports a non-Nothing list, so otherwise the
    ''' previous value stays. On failure it returns False, and _ErrorMessage holds the exception
    ''' text.
    ''' </summary>
    Public Function GetWorksheetsAndNamedRanges() As Boolean
        Dim bReturn As Boolean = True
        Dim excel As clsWorkbook

        Try
            _ErrorMessage = String.Empty
            excel = New clsWorkbook(tboWorkbook.Text)
            excel.GetTables()
            _Worksheets = excel.Worksheets

            If Not excel.NamedRanges Is Nothing Then
                _NamedRanges = excel.NamedRanges
            End If

            excel = Nothing
        Catch ex As Exception
            bReturn = False
            _ErrorMessage = ex.Message
        End Try

        Return bReturn
    End Function

#Region "Datasource"
    ''' <summary>
    ''' Loads the recipient rows of the chosen worksheet or range into _dtRecipients. The demo
    ''' version passes a limit of 10 records; otherwise 0 is passed. A successful read with no rows
    ''' returns False with the no-records message, and any exception returns False with its text.
    ''' </summary>
    Private Function GetRecipients(Datasource As String) As Boolean
        Dim bReturn As Boolean = True
        Dim maximumrecords As Integer = 0
        Dim datasource2 As clsDatasource

        Try
            _ErrorMessage = String.Empty
            If _IsDemoVersion Then
                maximumrecords = 10
            End If

            datasource2 = New clsDatasource(tboWorkbook.Text)
            datasource2.Datasource = Datasource
            ' Extra constant columns are appended to the selected fields. Every row therefore
            ' starts with SendEmail and ExcelVisible set to True and with Duplicate and ErrorInRow
            ' set to False, before any later checks change them.
            datasource2.AdditionalColumns = ", True AS SendEmail, False AS Duplicate, False AS ErrorInRow, True AS ExcelVisible"
            _dtRecipients = datasource2.GetRecords(maximumrecords)
            _dtRecipients.Columns.Add(_cColumnErrorHint, GetType(String))
            If _dtRecipients.Rows.Count = 0 Then
                _ErrorMessage = _ErrorNoRecords
                bReturn = False
            End If
            datasource2 = Nothing
        Catch ex As Exception
            bReturn = False
            _ErrorMessage = ex.Message
        End Try

        Return bReturn
    End Function
#End Region

End Class

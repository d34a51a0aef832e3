Option Explicit On
Option Compare Binary
Option Infer Off
Imports System.ComponentModel
Imports System.Resources
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Three-page wizard: choose a workbook, then a worksheet or named range, then a column whose
''' placeholder is typed into the open mail.
''' </summary>
Public Class frmInsertPlaceholder

#Region "Declarations"

  ''' <summary>
  ''' The numeric values are relied on when cast to clsCheckPlaceholder.enMailRange.
  ''' </summary>
  Private Enum enMailRange
    Subject = 0
    Text = 1
  End Enum

  ''' <summary>
  ''' Used by b_next, b_previous and the UI to determine which control is visible to the User
  ''' </summary>
  Private _PageNumber As Integer = 1

  ''' <summary>
  ''' Used by b_next, b_previous to ensure to not display a panel which doesn't exist
  ''' </summary>
  Private _PageCount As Integer = 0

  ''' <summary>
  ''' Used as InitialDirectory for OpenFileDialog
  ''' The variable will be filled after selecting an excel workbook
  ''' </summary>
  Private _DirectoryExcelFile As String

  ''' <summary>
  ''' Saves the error message sent by several methods
  ''' </summary>
  Private _ErrorMessage As String

  ''' <summary>
  ''' Saves all worksheets of the selected excel workbook
  ''' </summary>
  Private _Worksheets As List(Of String)

  ''' <summary>
  ''' Saves all named ranges of the selected excel workbook
  ''' </summary>
  Private _NamedRanges As List(Of String)

  ''' <summary>
  ''' Saves the recipients read from the selected datasource
  ''' </summary>
  Private _dtRecipients As DataTable

  ''' <summary>
  '''  saves the columns of the selected recipient and the value of the first record
  ''' </summary>
  Private _lstColumns As List(Of clsRecord)

  ''' <summary>
  ''' Index of the EmailColumn in DataTable _dtRecipients
  ''' </summary>
  Private _IndexEmailColumn As Integer

  ''' <summary>
  ''' Number of columns used for attachments
  ''' </summary>
  Private _CountAttachmentColumns As Integer

  ''' <summary>
  ''' Index for column 'Cc' if available
  ''' </summary>
  Private _IndexCcColumn As Integer

  ''' <summary>
  ''' Index for column 'Bcc' if available
  ''' </summary>
  Private _IndexBccColumn As Integer

  ''' <summary>
  ''' saves the selected worksheet / named range
  ''' </summary>
  Private _Datasource As String = Nothing

  ''' <summary>
  ''' Name of the email column
  ''' </summary>
  Private _EmailColumn As String

  Private _PlaceholderSubject As clsPlaceholders

  Private _PlaceholderText As clsPlaceholders

  ''' <summary>
  ''' Prepares the dynamic attachments induced by using placeholder
  ''' </summary>
  Private _Attachments As clsAttachments

  Private _LinksSubject As clsLinks

  Private _LinksText As clsLinks

  Private _IsDemoVersion As Boolean

  Private _ComboBoxSelectionInitialized As Boolean = False

  Private _AlreadyCheckedForUnvisibleRows As Boolean = False

  ''' <summary>
  ''' Saves the index of rows which can not be selected in Excel -- will be set to nothing by initializing procedure
  ''' </summary>
  Private _UnvisibleRecords As List(Of Integer)

  ''' <summary>
  ''' Saves the number of rows which can not be selected in Excel -- will be set to 0 by initializing procedure
  ''' </summary>
  Private _CountUnvisibleRecordsExcel As Integer

  Private _ExistsColumnCc As Boolean

  Private _ExistsColumnBcc As Boolean

  ''' <summary>
  ''' Instance of the Inspector class to get access to the EmailBody
  ''' </summary>
  Private _insp As Inspector

  Private WithEvents _send As clsSendEmail

#End Region

#Region "Local Defintions"

  Private Const _cBlank As String = " "

  ''' <summary>
  ''' Message if no excel workbook was selected by user
  ''' </summary>
  Private _NoExcelFile As String = My.Resources.frmSerienmailStrings.NoExcelFile

  ''' <summary>
  ''' Message if choosen excel workbook does not exists anymore
  ''' </summary>
  Private _ErrorExcelFile As String = My.Resources.frmSerienmailStrings.ErrorExcelFile

  ' -- Const: cErrorPlaceholder --
  Private Const _cErrorPlaceholder As String = "%"

#Region "Error messages"

  ''' <summary>
  ''' Show user if no records were selected
  ''' </summary>
  Private _ErrorNoRecords As String = My.Resources.frmSerienmailStrings.ErrorNoRecords

  ''' <summary>
  ''' User did not choose a datasource (named range/worksheet)
  ''' </summary>
  Private _ErrorNoDatasource As String = My.Resources.frmSerienmailStrings.ErrorNoDatasource

  ''' <summary>
  ''' User pressed Send or Test or Preview but did not select a record
  ''' </summary>
  Private _ErrorNoRecordSelected As String = My.Resources.frmSerienmailStrings.ErrorNoRecordSelected

  ''' <summary>
  ''' Email address is missing
  ''' </summary>
  Private _ErrorNoEmailAddress As String = My.Resources.frmSerienmailStrings.ErrorNoEmailAddress

  ''' <summary>
  ''' User did not enter a valid email address
  ''' </summary>
  Private _ErrorInvalidEmailAddress As String = My.Resources.frmSerienmailStrings.ErrorInvalidEmailAddress

  ''' <summary>
  ''' Email column does not contain an email address
  ''' </summary>
  Private _ErrorInvalidEmailColumn As String = My.Resources.frmSerienmailStrings.ErrorInvalidEmailColumn

  ''' <summary>
  ''' Some placeholders were not found -> reject mailmerge
  ''' </summary>
  Private _ErrorMissingPlaceholders As String = My.Resources.frmSerienmailStrings.ErrorMissingPlaceholders

  ''' <summary>
  ''' At Beginn of Mailmerge
  ''' </summary>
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

#End Region

#Region "Constants for Button and Panel Names"

  ' -- const private: cPanel --
  Private Const _cPanel As String = "p_"
  ' -- end const private: cPanel --

  ' -- const private: cButton --
  Private Const _cButton As String = "b_"
  ' -- end const private: cButton --

#End Region

  ''' <summary>
  ''' For some reasons does the dynamically changing Text in the statusbar not change with culture
  ''' </summary>
  Private _Versand As String = My.Resources.frmSerienmailStrings.MessageSending
  Private _Testrun As String = My.Resources.frmSerienmailStrings.MessageTestrun

  ''' <summary>
  ''' For Status information of user
  ''' </summary>
  Private _Testing As String = My.Resources.frmSerienmailStrings.LabelTesting
  Private _Sending As String = My.Resources.frmSerienmailStrings.LabelSending

  Private _ColumnSending As String = My.Resources.frmSerienmailStrings.ColumnSending
  Private _PlaceholderAttachment As String = My.Resources.frmSerienmailStrings.PlaceholderAttachment

  ' -- const private: cRegKeyDatasource --
  Private Const _cRegKeyDatasource As String = "Datenquelle"
  ' -- end const private: cRegKeyDatasource --

  ' -- Const: _cFirstIndex --
  Private Const _cFirstIndex As Integer = 1
  ' -- end const private: cFirstIndex --

  ' -- Const: _cLastIndex --
  Private Const _cLastIndex As Integer = 5
  ' -- end const private: cLastIndex --

  ' -- Const: _cCodeWorksheet --
  Private Const _cCodeWorksheet As String = "$"
  ' -- end const private: cCodeWorksheet --

  ' -- Const: _cRegExNumber --
  ' RegEx for checking if placeholder has number
  Private Const _cRegExNumber As String = "\d+"
  ' -- end const private: cRegExNumber --

#Region "Const Serienmail"

  ' -- Const public: cColumnVersenden --
  Private Const _cColumnVersenden As String = "SendEmail"
  ' -- end const public: cColumnVersenden --

  ' -- Const public: cColumnDuplikat --
  Private Const _cColumnDuplikat As String = "Duplicate"
  ' -- end const public: cColumnDuplikat --

  ' -- Const public: cColumnError --
  Private Const _cColumnError As String = "ErrorInRow"
  ' -- end const public: cColumnError --

  ' -- Const public: cColumnExcelVisible --
  Private Const _cColumnExcelVisible As String = "ExcelVisible"
  ' -- end const public: cColumnExcelVisible --

  ' -- Const public: cIndexWorksheet --
  ' First tab is the worksheet
  Private Const _cIndexWorksheet As Integer = 0
  ' -- end const public: cIndexWorksheet --

  Private Const _cColumnCc As String = "Cc"
  Private Const _cColumnBcc As String = "Bcc"

  Private Const _cColumnNameID As String = "ID"
  Private Const _cRegistryDatasource As String = "Datenquelle"

  'Max entries for location of workbook in registry 
  Private Const _cMaxEntriesRegistry As Integer = 5

#End Region

  Private _FilterExcelFiles As String = My.Resources.frmSerienmailStrings.FilterExcelFiles

  Private _Von As String = My.Resources.frmSerienmailStrings.From

  Private _Datensatz As String = My.Resources.frmSerienmailStrings.Record

#Region "Statusmessages"
  Private _StartVersand As String = My.Resources.frmSerienmailStrings.MessageStartSending
  Private _StartTestrun As String = My.Resources.frmSerienmailStrings.MessageStartTestrun
  Private _EndVersand As String = My.Resources.frmSerienmailStrings.MessageEndSensing
  Private _EndTestrun As String = My.Resources.frmSerienmailStrings.MessageEndTestrun

  Private _AnzahlOK As String = My.Resources.frmSerienmailStrings.MessageNumberEmailsOk
  Private _AnzahlNichtOK As String = My.Resources.frmSerienmailStrings.MessageNumberEmailsNotOk
  Private _AnzahlOKTestrun As String = My.Resources.frmSerienmailStrings.MessageOkTestrun
  Private _AnzahlNichtOKTestrun As String = My.Resources.frmSerienmailStrings.MessageNotOkTestrun
#End Region

  Private _AskForSending As String = My.Resources.frmSerienmailStrings.AskForSending

  Private _MesssageOutlookOffline As String = My.Resources.frmSerienmailStrings.MessageOutlookOffline
  Private _MesssageOutlookOnline As String = My.Resources.frmSerienmailStrings.MessageOutlookOnline
  Private _NoEntrySelected As String = My.Resources.frmSerienmailStrings.MessageNoEntrySelected
  Private _MessageWrongColumnName As String = My.Resources.frmInsertPlaceholderStrings.MessageWrongColumnName

  Private Const _cPercent As String = "%"

  Private _AskForDeleteEntry As String = My.Resources.frmSerienmailStrings.AskForDeleteEntry

#Region "Constants"

  Private _EmailDelimiter As Char
#End Region

#End Region

#Region "Properties"

  ' -- property Subject --
  Property Subject As String
  ' -- end property Subject --

  ' -- property Mail --
  Property Mail As MailItem
  ' -- end property Mail --

#End Region

  ' -- Method private: UpdateUI --
  Private Sub UpdateUI()

    For Each c As Control In Me.tlb_sample.Controls
      Dim Index As String

      ' Takes the third character of each control name. Only the page buttons b_1, b_2 and b_3
      ' have a digit there, so only they are reset to white. b_next, b_previous, b_cancel,
      ' btnInsert and p_container give a letter and keep their colour.
      Index = c.Name.Substring(2, 1)

      Dim PageNumber As Integer = 0
      If Integer.TryParse(Index, PageNumber) Then c.BackColor = Color.White
    Next c

    ' The page buttons and panels are looked up by name, "b_" or "p_" plus _PageNumber. A page
    ' number that has no button or panel of that name makes these lookups fail.
    Me.tlb_sample.Controls(_cButton & _PageNumber.ToString).BackColor = Color.LightBlue

    ' Show the panel of the current page
    Me.p_container.Controls(_cPanel & _PageNumber.ToString).BringToFront()

    ' Page 1 can only move forward. The last page enables Insert and relabels Cancel as Close.
    ' Middle pages allow both directions and restore the Cancel label.
    If _PageNumber = 1 Then
      Me.b_next.Enabled = True
      Me.b_previous.Enabled = False
      Me.btnInsert.Enabled = False
      Me.b_cancel.Text = _ButtonCancelText
    ElseIf _PageNumber = _PageCount Then
      Me.b_next.Enabled = False
      Me.b_previous.Enabled = True
      Me.btnInsert.Enabled = True
      Me.b_cancel.Text = _ButtonCloseText
    Else
      Me.b_next.Enabled = True
      Me.b_previous.Enabled = True
      Me.btnInsert.Enabled = False
      Me.b_cancel.Text = _ButtonCancelText
    End If
  End Sub
  '-- end private: UpdateUI --

    ''' <summary>
    ''' For some reasons the dynamic text for toolstripmenuitem is not saved in the resource file while changing culture
    ''' To keep it simple these texts will be set using My.Resources at this place
    ''' </summary>
    Private Sub CheckCurrentUiCulture()

        Me.tsmDeleteFromMru.Text = My.Resources.frmSerienmailStrings.TsmDeleteFromMruText
        Me.tsmOpenWorkbook.Text = My.Resources.frmSerienmailStrings.TsmOpenWorkbookText
    End Sub

    ' -- Method Private: CheckFile --
  Private Function CheckFile() As Boolean
    ' Checks whether the file as which the datasource of the recipients is entered by user exists

    Dim Ok As Boolean = False

    Try
      ' Set the default to nothing
      _ErrorMessage = String.Empty

      If Me.tboWorkbook.TextLength > 0 Then

        ' File name is not null, check whether the file exists
        If System.IO.File.Exists(Me.tboWorkbook.Text) Then
          Ok = True
        Else
          ' The "%" in the message is replaced by the entered path.
          _ErrorMessage = _ErrorExcelFile.Replace(_cErrorPlaceholder, Me.tboWorkbook.Text)
        End If
      Else
        _ErrorMessage = _NoExcelFile
      End If

    Catch ex As Exception
      _ErrorMessage = ex.Message
    End Try

    Return Ok

  End Function
  '-- end private: CheckFile --

  ' -- Method: WriteRegistryKey
  Private Function WriteRegistryKey() As Boolean

    Dim Ok As Boolean = True

    Try
      ' Default to nothing
      _ErrorMessage = String.Empty

      ' Make a new Mru instance
      Dim Mru As New Serienmail.clsMru With {.MaxEntries = _cMaxEntriesRegistry,
                              .Term = _cRegistryDatasource,
                              .KeyValue = Me.tboWorkbook.Text}

      Mru.AddEntry()

    Catch ex As Exception
      ' Nothing
    End Try

    ' Always True, because errors from clsMru are swallowed.
    Return Ok
  End Function
  ' -- end Method: WriteRegistryKey

  ' -- Method DeleteRegistryKey()
  Private Function DeleteRegistryKey() As Boolean
    Dim Ok As Boolean = True
    Try

      Dim Mru As New Serienmail.clsMru With {.MaxEntries = _cMaxEntriesRegistry,
                                             .Term = _cRegistryDatasource}

      ' Registry MRU entries are numbered from 1, while list indexes start at 0, so list item 0
      ' deletes entry 1. This assumes lboMRU lists the entries in registry order.
      Mru.DeleteEntry(lboMRU.SelectedIndex + 1)

    Catch ex As Exception
      ' Nothing
    End Try

    ' Returns True even when deletion throws, so callers always clear the textbox and reload the
    ' list.
    Return Ok
  End Function
  ' -- Method DeleteRegistryKey()

  ' -- Method: GetLastWorkbook --
  Private Sub GetLastWorkbook()

    Me.tboWorkbook.Text = My.Settings.Workbook

  End Sub
  ' -- end Method: GetLastWorkbook --

  ' -- invisible method: GetRecentUsedFiles --
  ' reads entries of recently opened databases
  ' needs to be obsolete, see method public: GetRegistryKeys
  Private Sub GetRecentUsedFiles()

    Try
      Dim Reg As New clsRegistry
      Dim Value As String
      Dim i As Integer

      For i = 1 To _cMaxEntriesRegistry

        Value = Reg.GetRegistryValue(_cRegistryDatasource & i.ToString)
        ' Reading stops at the first empty slot, so entries after a gap are not shown.
        If Value.Length > 0 Then
          Me.lboMRU.Items.Add(Value)
        Else
          Exit For
        End If
      Next
    Catch ex As Exception
      ' nothing
    End Try

  End Sub
  ' -- end invisible method: GetRecentUsedFiles --

  ' -- Method: GetWorksheetsAndNamedRanges --
  Public Function GetWorksheetsAndNamedRanges() As Boolean

    Dim Ok As Boolean = True

    Try
      ' Default to nothing
      _ErrorMessage = String.Empty

      ' Instance of clsWorkbook
      Dim Workbook As New clsWorkbook(Me.tboWorkbook.Text)

      ' Get names of worksheets and named cells
      Workbook.GetTables()

      ' Fill properties
      _Worksheets = Workbook.Worksheets
      If Not Workbook.NamedRanges Is Nothing Then
        _NamedRanges = Workbook.NamedRanges
      Else
        _NamedRanges = Nothing
      End If

      Workbook = Nothing

    Catch ex As Exception
      Ok = False
      _ErrorMessage = ex.Message
    End Try

    Return Ok
  End Function
  ' -- Method: GetWorksheetsAndNamedRanges --

  ' -- Method: GetRecipients --
  Private Function GetRecipients(ByVal Datasource As String) As Boolean

    Dim Ok As Boolean = True

    Dim RecordCount As Integer = 0

    Try
      ' Default to nothing
      _ErrorMessage = String.Empty

      ' Set recordcount for TestVersion
      If _IsDemoVersion Then
        ' The demo reads at most 10 records. A RecordCount of 0 means no limit.
        RecordCount = 10
      End If

      '   Datasource only can be read by using clsDatasource. clsWorkbook cannot handle worksheets
      Dim ds As New clsDatasource(Me.tboWorkbook.Text)

      ' Read datasource
      ds.Datasource = Datasource
      ' The leading comma appends these computed columns to the columns read from the sheet. Their
      ' names must stay equal to _cColumnVersenden, _cColumnDuplikat, _cColumnError and
      ' _cColumnExcelVisible. MarkUnvisibleRecords writes to them by those names, and
      ' IsAdditionalColumn keeps them out of the placeholder list.
      ds.AdditionalColumns = ", True AS SendEmail, False AS Duplicate, False AS ErrorInRow, True AS ExcelVisible"
      _dtRecipients = ds.GetRecords(RecordCount)

      If _dtRecipients.Rows.Count = 0 Then
        _ErrorMessage = _ErrorNoRecords
        Ok = False
      End If
      ds = Nothing

    Catch ex As Exception
      Ok = False
      _ErrorMessage = ex.Message
    End Try

    Return Ok
  End Function
  ' -- end Method: GetRecipients --

  ' -- Method: GetFirstRecord --
  Private Function GetFirstRecord() As Boolean
    ' Gets datapart of first record

    Dim Ok As Boolean = True


    ' This is read before the Try, so an empty table would throw to the caller. b_next_Click calls
    ' this only after GetRecipients succeeded, and GetRecipients fails on zero rows.
    Dim row As DataRow = _dtRecipients.Rows(0)
    ' Starts at -1 so the first placeholder column is counted as 0.
    Dim CountColumns As Integer = -1
    Dim nc As DataColumn

    Try

      ' Set search expression for attachments
      Dim ExpressionAttachment As String = _PlaceholderAttachment & _cRegExNumber

      ' Reset values of placeholder identifier
      _CountAttachmentColumns = 0
      _IndexEmailColumn = -1
      _EmailColumn = Nothing

      ' Initialize list of available columns
      _lstColumns = New List(Of clsRecord)
      _Attachments = New clsAttachments


      For ColumnIndex As Integer = 0 To _dtRecipients.Columns.Count - 1

        ' Get current column
        nc = _dtRecipients.Columns(ColumnIndex)

        ' Prepare for dynamic attachment
        If Regex.IsMatch(nc.ColumnName, ExpressionAttachment.ToString, RegexOptions.IgnoreCase) Then

          Dim Attachment As New clsAttachment

          ' Increase the number of attachment columns
          _CountAttachmentColumns += 1

          ' Is there a number added to placeholder link name
          Attachment.AttachmentNumber = GetAttachmentNumber(nc.ColumnName)
          Attachment.ColumnNameAttachment = nc.ColumnName

          _Attachments.Add(Attachment)

        End If


        ' The Cc and Bcc flags are only ever set to True here. InitializeAfterChangingDatasource
        ' resets them, and page 2 calls it first, so flags from an earlier datasource do not carry
        ' over.
        If _ExistsColumnCc = False AndAlso String.Compare(nc.ColumnName, _cColumnCc, True) = 0 Then
          _ExistsColumnCc = True
        End If

        If _ExistsColumnBcc = False AndAlso String.Compare(nc.ColumnName, _cColumnBcc, True) = 0 Then
          _ExistsColumnBcc = True
        End If


        ' Is that column an additional column instead of a placeholder column
        If IsAdditionalColumn(nc.ColumnName) = False Then

          ' Ok, its a placeholder column

          ' Count only placeholders
          CountColumns += 1

          ' Get value and deal with datetime/date
          Dim Value As String
          ' DBNull and empty cells both give an empty string, so both are stored as Nothing.
          If Not String.IsNullOrEmpty(row.Item(nc.ColumnName).ToString()) Then
            If TypeOf (row.Item(nc.ColumnName)) Is DateTime Then
              Value = clsFunctions.CheckExcelDateValue(row.Item(nc.ColumnName).ToString())
            ElseIf TypeOf (row.Item(nc.ColumnName)) Is Decimal Then
              ' "c" formats with the current culture's currency settings. 12.5 becomes "$12.50"
              ' under en-US.
              Value = (CType(row.Item(nc.ColumnName), Decimal)).ToString("c")
            ElseIf TypeOf (row.Item(nc.ColumnName)) Is Boolean Then
              Value = clsFunctions.CheckExcelBooleanValue((CType(row.Item(nc.ColumnName), Boolean)).ToString())
            Else
              Value = row.Item(nc.ColumnName).ToString()
            End If
          Else
            Value = Nothing
          End If

          ' Add column to list or possible placeholdercolumns
          _lstColumns.Add(New clsRecord(nc.ColumnName, nc.DataType, Value))

          ' An index of -1 means no email column was found.
          If _IndexEmailColumn >= 0 Then
            ' -1 = no emailcolumn found
          End If

        End If        ' end Is that column an additional column instead of a placeholder column
      Next

    Catch ex As Exception
      Ok = False
      _ErrorMessage = ex.Message
    End Try

    Return Ok

  End Function
  ' -- end Method: GetFirstRecord --


  ' -- Methode: Initialize After changing datasource --
  Private Sub InitializeAfterChangingDatasource()

    _AlreadyCheckedForUnvisibleRows = False
    _ExistsColumnCc = False
    _ExistsColumnBcc = False

  End Sub
  ' -- end Method: InitializeAfterChangingDatasource

  ' -- Method: _IsAdditionalColumn --
  Private Function IsAdditionalColumn(ByVal ColumnName As String) As Boolean

    Dim Ok As Boolean = False

    ' The comparison ignores case. A data column named "ID" is also excluded, so it is never
    ' offered as a placeholder.
    If String.Compare(ColumnName, _cColumnVersenden, True) = 0 OrElse
      String.Compare(ColumnName, _cColumnDuplikat, True) = 0 OrElse
      String.Compare(ColumnName, _cColumnError, True) = 0 OrElse
      String.Compare(ColumnName, _cColumnNameID, True) = 0 OrElse
      String.Compare(ColumnName, _cColumnExcelVisible, True) = 0 Then
      Ok = True
    End If

    Return Ok

  End Function
  ' -- end Method: _IsAdditionalColumn --


  ' -- Method: GetAttachmentNumber --
  Private Function GetAttachmentNumber(ByVal ColumnName As String) As Integer

    Dim AttachmentNumber As Integer

    ' Check weather placeholder has a number
    If ColumnName.Length > "Link".Length Then
      ' The Link placeholder has a number as suffix
      ' Check whether the character following the name 'Link' is a number
      If Integer.TryParse(ColumnName.Substring("Link".Length), AttachmentNumber) = False Then
        ' The following character is not a number, set to 0
        AttachmentNumber = 0
      End If
    End If

    Return AttachmentNumber

  End Function
  ' -- end Method: GetAttachmentNumber --

  ' -- Method: PrepareTables --
  Private Sub PrepareTables()

    ' Fill worksheets
    Me.lboWorksheets.DataSource = _Worksheets


    If _NamedRanges IsNot Nothing Then

      ' Put the named range tab back if it was taken out for an earlier workbook
      If Not Me.tc_table.TabPages.Contains(Me.tpNamedRanges) Then Me.tc_table.TabPages.Insert(1, Me.tpNamedRanges)
      Me.lboNamedRanges.Enabled = True

      With Me.lboNamedRanges
        ' Clears any old selection before the list is rebound to the new workbook's ranges.
        .ClearSelected()
        .DataSource = _NamedRanges
      End With

    Else
      ' Without named ranges the list is disabled, so only worksheets can be chosen.
      Me.lboNamedRanges.Enabled = False

      ' Remove NamedRanges
      Me.tc_table.TabPages.Remove(Me.tpNamedRanges)

    End If

  End Sub
  ' -- end Method: PrepareTables --

  ' -- Method: CheckForLastSelectedItem --
  Private Sub CheckForLastSelectedItem()

    Dim Workbook As String = My.Settings.Workbook
    ' Worksheet datasources are saved with a trailing "$" (see CheckDatasource). It is removed
    ' here so the name can match an entry in _Worksheets.
    Dim Worksheet As String = My.Settings.Worksheet.Replace("$", Nothing) 'Remove the worksheet code
    Dim NamedRange As String = My.Settings.NamedRange
    Dim WorksheetSelected As Boolean = My.Settings.WorksheetSelected

    ' Check whether lastused workbook is the same selected now.
    If Not String.IsNullOrEmpty(Workbook) Then
      ' Paths are compared without regard to case, so a differently cased path still restores the
      ' last datasource.
      If String.Compare(Me.tboWorkbook.Text, Workbook, True) = 0 Then

        ' Same workbook selected, select last datasource

        If WorksheetSelected Then

          If Not String.IsNullOrEmpty(Worksheet) Then
            If Not _Worksheets Is Nothing Then
              If _Worksheets.Contains(Worksheet) Then
                Me.lboWorksheets.SelectedItem = Worksheet
              End If
            End If
          End If

        Else

          If Not String.IsNullOrEmpty(NamedRange) Then
            If Not _NamedRanges Is Nothing Then
              If _NamedRanges.Contains(NamedRange) Then
                Me.lboNamedRanges.SelectedItem = NamedRange
                ' Switches to the named range tab only when the saved range exists in this
                ' workbook.
                Me.tc_table.SelectedTab = Me.tc_table.TabPages(1)
              End If
            End If
          End If
        End If
      End If
    End If

  End Sub
  ' -- end Method: CheckForLastSelectedItem --

  ' -- Method: GetPlaceholderSubject --
  Private Function GetPlaceholderSubject() As Boolean
    _PlaceholderSubject = Nothing

    Dim MissingPlaceholder As Boolean

    Dim cp As New clsCheckPlaceholder

    ' Returns True when a placeholder is missing. This is the reverse of
    ' GetPlaceholderFromExpression, which returns True when all placeholders were found.
    cp.Expression = _Mail.Subject
    cp.Columns = _lstColumns

    If cp.FindPlaceholders > 0 Then
      _PlaceholderSubject = New clsPlaceholders
      _PlaceholderSubject = cp.Placeholders
      MissingPlaceholder = cp.MissingPlaceholder
    End If
    cp = Nothing

    Return MissingPlaceholder
  End Function
  ' -- end Method: GetPlaceholderSubject --


  ' -- Method: GetPlaceholderFromExpression --
  Private Function GetPlaceholderFromExpression(ByVal Expression As String,
                                                ByVal MailRange As enMailRange) As Boolean

    Dim Ok As Boolean = True

    ' The text placeholders are cleared even for a Subject call. Ok stays True when no placeholder
    ' is found at all.
    _PlaceholderText = Nothing

    Dim cp As New clsCheckPlaceholder

    cp.Expression = Expression
    cp.Columns = _lstColumns
    ' The cast goes by number, so Subject = 0 and Text = 1 must keep matching the values of
    ' clsCheckPlaceholder.enMailRange.
    cp.MailRange = CType(MailRange, clsCheckPlaceholder.enMailRange)

    If cp.FindPlaceholders > 0 Then
      Select Case MailRange
        Case enMailRange.Subject

          _PlaceholderSubject = New clsPlaceholders
          _PlaceholderSubject = cp.Placeholders
          _LinksSubject = cp.Links

        Case enMailRange.Text

          _PlaceholderText = New clsPlaceholders
          _PlaceholderText = cp.Placeholders
          _LinksText = cp.Links

      End Select

      Ok = Not cp.MissingPlaceholder

    End If
    cp = Nothing

    Return Ok

  End Function
  ' -- end Method: GetPlaceholderFromExpression --

  ' -- Method: CheckDatasource --
  Private Function CheckDatasource() As String
    ' determines which datasource is selected

    Dim Datasource As String = Nothing

    ' Tab index 0 is the worksheet tab, and every other index is treated as named ranges.
    If Me.tc_table.SelectedIndex = 0 Then
      ' 1-tab selected
      If Me.lboWorksheets.SelectedIndex >= 0 Then
        ' A "$" suffix marks a worksheet. Named ranges are passed without it, so the suffix is how
        ' a worksheet is told apart from a named range further on.
        Datasource = Me.lboWorksheets.SelectedValue.ToString & _cCodeWorksheet
      End If
    Else
      ' 2-tab selected
      If Me.lboNamedRanges.SelectedIndex >= 0 Then
        Datasource = Me.lboNamedRanges.SelectedValue.ToString
      End If
    End If

    Return Datasource
  End Function
  ' -- end Method: CheckDatasource --


  ' -- Method: CheckEmailColumn --
  Private Function CheckEmailColumn() As Boolean
    Dim Ok As Boolean

    Return Ok
  End Function
  ' -- end Method: CheckEmailColumn--

  ' -- Method: FillListbox --
  Private Sub FillListbox()
    With Me.lboColumns
      ' Fill listbox
      ' ColumnName and value
      .DataSource = Nothing

      ' Set ColumName as DisplayMember to see it
      .DisplayMember = "ColumnName"

      ' Set value as ValueMember to save it under Selected
      .ValueMember = "Value"
      .DataSource = _lstColumns

      ' Allow selection of only one item
      .SelectionMode = SelectionMode.One

    End With
  End Sub
  ' -- end Method: FillListbox --

  ' -- Method PreparePanelWorkbook --
  ''' <summary>
  ''' Enable/disable Buttons
  ''' </summary>
  Private Sub PreparePanelWorkbook()

    ' Enable DeleteRegistryKey only if there is a key at all
    Me.btnDeleteRegistryKey.Enabled = (Me.lboMRU.Items.Count > 0)

  End Sub
  ' -- end Method PreparePanelWorkbook --

  ' -- Method: GetRegistryKeys --
  Public Sub GetRegistryKeys()

    Try
      Dim reg As New clsRegistry
      Dim aValues() As String

      ' clear listbox
      Me.lboMRU.Items.Clear()

      With reg
        aValues = .GetRegistryValues
        If aValues.Length > 0 Then
          ' Entries from registry stored
          For i As Integer = aValues.GetLowerBound(0) To aValues.GetUpperBound(0)
            ' Only values whose names begin with "Datenquelle" are MRU entries. StartsWith here is
            ' case-sensitive.
            If aValues(i).StartsWith(_cRegistryDatasource) Then
              Me.lboMRU.Items.Add(reg.GetRegistryValue(aValues(i)))
            End If
          Next
        End If
      End With

    Catch ex As Exception
    End Try

  End Sub
  ' -- end Method: GetRegistryKeys --

  ' -- Method: LookForEMailColumn --
  Private Function LookForEMailColumn(ByVal ColumnName As String, ByVal Value As String) As Boolean

    Dim EMailKeyWords() As String = New String() {"E-Mail", "EMail", "Mail", "Empfänger"}
    Dim FoundColumn As Boolean = False

    For i As Integer = EMailKeyWords.GetLowerBound(0) To EMailKeyWords.GetUpperBound(0)
      If ColumnName.IndexOf(EMailKeyWords(i)) >= 0 Then
        ' Found possible name of an email column
        ' Check whether the value of the first record matches an email address
        If clsFunctions.IsValidEMailAddress(Value) Then
          ' Column is an email column
          FoundColumn = True
          Exit For
        End If
      End If
    Next

    Return FoundColumn

  End Function
  ' -- end Method: LookForEMailColumn --

  ' -- invisible method: DisableButtonsInLeftPanel
  Private Sub DisableButtonsInLeftPanel()

    ' All buttons above _PageNumber in the left panel are disabled

    If _PageNumber > 0 Then
      ' Disables every page button after the current page. Jumping back from page 3 to page 1
      ' disables b_2 and b_3, so those pages can only be reached again through Next and its
      ' checks.
      For i As Integer = _PageNumber + 1 To _PageCount
        Me.tlb_sample.Controls(_cButton & i.ToString).Enabled = False
      Next
    End If
  End Sub
  ' -- end invisible method: DisableButtonsInLeftPanel --

  ' -- invisible method: CheckForUnvisibleRows --
  Private Function CheckForUnvisibleRows() As Boolean
    ' Checks whether the datasource has filtered rows
    ' Get the single record objects and fill the property UnvisibleRecords

    _UnvisibleRecords = Nothing

    Dim RowsAreUnvisible As Boolean

    Dim Excel As clsExcel = New clsExcel

    Try
      ' Cursur als Sanduhr darstellen
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

      With Excel
        ' Set Filename
        .Filename = Me.tboWorkbook.Text

        ' Find Datasource
        If Me.tc_table.SelectedIndex = 0 Then
          ' 1 - Tab is shown
          If Me.lboWorksheets.SelectedIndex >= 0 Then

            Dim srcWs As String = Me.lboWorksheets.SelectedValue.ToString & _cCodeWorksheet

            ' Set worksheetname
            If srcWs.EndsWith(_cCodeWorksheet) Then
              ' The sheet name is taken from _Datasource with the "$" cut off. It therefore relies
              ' on _Datasource having been set on page 2 before this runs.
              .WorksheetName = Serienmail.clsFunctions.CutRightCharacters(_Datasource, _cCodeWorksheet)
            Else
              .WorksheetName = srcWs
            End If

          End If
        Else
          ' 2 -Tab is shown
          If Me.lboNamedRanges.SelectedIndex >= 0 Then

            ' Set nameofcells
            .NameOfCells = Me.lboNamedRanges.SelectedValue.ToString

          End If

        End If

        ' Look for filtered rows
        If .GetRangeOfRecords() Then

          ' Hidden rows are looked for only when the record range was found. Otherwise
          ' _UnvisibleRecords stays Nothing.
          If .GetUnvisibleRecods() Then
            ' There are filtered rows
            _UnvisibleRecords = .UnvisibleRecords
            RowsAreUnvisible = True
          End If
        End If


        ' Close workbook, forget excel
        .CloseWorkbook()
      End With

      ' The cursor is reset both on success and in the Catch, so the wait cursor never stays on.
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    Catch ex As Exception
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
      System.Windows.Forms.MessageBox.Show(ex.Message, "Serienmail", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
      RowsAreUnvisible = False

    End Try

    Return RowsAreUnvisible

  End Function
  ' -- end invisible method: CheckForUnvisibleRows --

  ' -- invisible method: MarkUnvisibleRecords --
  Private Sub MarkUnvisibleRecords()
    Dim CountRecordsTable As Integer = _dtRecipients.Rows.Count

    _CountUnvisibleRecordsExcel = 0

    ' Set all unvisible rows False for Send and set visibility False
    If Not _UnvisibleRecords Is Nothing Then

      For i As Integer = 0 To _UnvisibleRecords.Count - 1

        If _UnvisibleRecords(i) <= CountRecordsTable Then

          ' Unvisible records are 1-based row numbers, while table rows are 0-based, so row 5 is
          ' Rows(4). Numbers beyond the rows read are skipped: with 10 demo rows, row 12 is
          ' ignored.
          Dim dr As DataRow = _dtRecipients.Rows(_UnvisibleRecords(i) - 1)
          dr.Item(_cColumnExcelVisible) = False
          dr.Item(_cColumnVersenden) = False
          ' Counts only the rows actually marked, not every entry in _UnvisibleRecords.
          _CountUnvisibleRecordsExcel += 1

        End If

      Next

    End If

  End Sub
  ' -- end invisible method: MarkUnvisibleRecords --

  ' -- invisible method: CheckSelectedColumn --
  Private Function CheckSelectedColumn() As Boolean
    ' Check if an Item of the Listbox is selected and whether the column may be inserted

    Dim Ok As Boolean

    Dim SelectedRecord As clsRecord = Nothing
    Dim ErrorMessage As String = Nothing

    ' Is an item selected?
    If Me.lboColumns.SelectedIndex >= 0 Then

      ' Check whether placeholder is allowed
      SelectedRecord = CType(Me.lboColumns.SelectedItem, clsRecord)


      ' Check whether the name of a column for inserting in email body is allowed
      '   Is it the name of a Column for adding a Attachmet by placeholder in email body?
      Dim ExpressionAttachment As New Regex(_PlaceholderAttachment & _cRegExNumber)
      If Regex.IsMatch(SelectedRecord.ColumnName, ExpressionAttachment.ToString, RegexOptions.IgnoreCase) Then

        ' It is so reject it.
        ErrorMessage = _MessageAttachmentColumn

      Else

        ' Name of the column is ok, check whether it contains only allowed characters

        ' Map clarification
        '   ^                               -- Start of string
        '   [\w -]+     One or more word characters [a-zA-Z_0-9], blanks or hyphens
        '   $                               -- End of string

        Dim Expression As New Regex("^[\w -]+$")
        ' .NET \w includes Unicode letters and digits, so "Straße" or "Kunden-Nr" pass. Names with
        ' "#", ".", "/" or "%" are rejected.
        If Regex.IsMatch(SelectedRecord.ColumnName, Expression.ToString, RegexOptions.IgnoreCase) Then

          ' Name is ok
          Ok = True

        Else
          '   Show user hint, that the name of the column can not be inserted in email body
          ErrorMessage = _MessageWrongColumnName

        End If

      End If

    Else

      ' No item selected -> show user next hint
      ErrorMessage = _MessageNoSelectedItem

    End If

    'Is the email column selected?
    '   yes           -> look for a @
    '   no            -> inserting placeholder is ok
    If Ok Then

      '   Look for a @ in value
      If Not String.IsNullOrEmpty(SelectedRecord.Value) Then
        ' Only the first record's value is checked. "@" must come after at least one character, so
        ' a value starting with "@" does not count as an address.
        If SelectedRecord.Value.IndexOf("@") > 0 Then

          ' Ask user whether the email column shall be inserted
          If clsFunctions.AskUser(_QuestionEmailColumn) = DialogResult.No Then

            ' Email address may not be inserted in mail text
            Ok = False
          End If
        End If
      End If

    Else
      '   Show Messagebox with error message
      System.Windows.Forms.MessageBox.Show(ErrorMessage, "Serienmail", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

    Return Ok

  End Function

  ' -- end invisible method: CheckSelectedColumn --

  ' -- invisible method: _InsertPlaceholderInEmailText --
  Private Sub InsertPlaceholderInEmailText(ByRef Record As clsRecord)

    If ExistsMailInspector() Then

      ' Get Inspector from active item
      If _insp Is Nothing Then
        ' The inspector is fetched once and then reused for every later insert.
        _insp = _Mail.GetInspector
      End If

      'Get the active WordEditor and type the placeholder into it
      Try
        ' Types the placeholder at the current selection of the mail's Word editor.
        CType(_insp.WordEditor, Word.Document).Windows(1).Selection.TypeText(GetPlaceHolder(Record.ColumnName))
      Catch ex As Exception
        MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try

    Else
      '             No mailmessage is being selected
      MessageBox.Show(_MessageNoMailInspector, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

  End Sub
  ' -- end invisible method: _InsertPlaceholderInEmailText --

  ' -- Method: ExistsMailInspector --
  Private Function ExistsMailInspector() As Boolean

    Dim Ok As Boolean

    Dim Inspectors As Inspectors = Globals.ThisAddIn.Application.Inspectors

    ' True if any open inspector shows a mail item. It does not check that the inspector belongs
    ' to _Mail.
    For Each insp As Outlook.Inspector In Inspectors
      If insp.CurrentItem.Class = OlObjectClass.olMail Then
        Ok = True
        Exit For
      End If
    Next

    Return Ok

  End Function
  ' -- end Method: ExistsMailInspector --

  ' -- Method: GetPlaceHolder --
  Private Function GetPlaceHolder(ByVal ColumnName As String) As String

    ' Adds the placeholders parantheses

    Dim Expression As String = "Link\d+_.+"       ' \d = [0-9]

    '   Is the column an email link placeholder
    Dim PlaceHolder As String
    ' The pattern is unanchored and ignores case. "Link3_Invoice" gives "%%Link3%%", and the text
    ' is cut at the first underscore.
    If Regex.IsMatch(ColumnName, Expression, RegexOptions.IgnoreCase) Then
      'Cut the string at the underscore
      Dim Position As Integer = ColumnName.IndexOf("_")
      PlaceHolder = ColumnName.Substring(0, Position)

    Else
      ' No, replace hash by dot
      PlaceHolder = ColumnName.Replace("#", ".")

    End If

    ' Placeholders are wrapped in doubled percent signs on both sides.
    Return _cPercent & _cPercent & PlaceHolder & _cPercent & _cPercent

  End Function
  ' -- end Method: GetPlaceHolder --

#Region "Events"

  Private Sub frmInsertPlaceholder_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    Try
      Dim FormCaption As String = "Serienmail"

      ' Consider license state
      If pLicenseState = enLicenseState.Demo OrElse pLicenseState = enLicenseState.NotValid Then
        ' Demo version
        _IsDemoVersion = True
        ' The demo marker is appended to the caption.
        FormCaption &= My.Resources.frmSerienmailStrings.DemoVersion
      Else
        ' Full version
        _IsDemoVersion = False
      End If

      ' Set Form Caption here due to language setting
      Me.Text = FormCaption & _FormCaptionInsertPlaceholder

      CheckCurrentUiCulture()

      ' Show panel 1 at first
      Me.p_container.Controls("p_1").BringToFront()

      ' _PageCount is the number of panels in p_container: p_1, p_2 and p_3 give 3. It starts at 0
      ' and is only increased here, so the next and previous logic depends on this running once
      ' per form.
      For Each ctrl As Control In Me.p_container.Controls
        If TypeOf ctrl Is Panel Then
          _PageCount += 1
        End If
      Next ctrl

      ' The MRU list is loaded first, so PreparePanelWorkbook can enable the delete button from
      ' its count.
      GetRegistryKeys()
      PreparePanelWorkbook()
      GetLastWorkbook()

    Catch ex As Exception
      MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  Private Sub frmSerienmail_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    ' The workbook is remembered only once the user has passed page 1. The datasource is
    ' remembered only from page 3 on, when _Datasource has been read.
    If _PageNumber >= 2 Then
      ' Workbook shall be saved in settings after user selected a workbook, i.e. when entering page 2

      ' Save selected workbook in my.settings
      My.Settings.Workbook = Me.tboWorkbook.Text

      ' Check if worksheet or named range is selected, Save settings.
      ' Show user the same datasource as used before
      If _PageNumber >= 3 Then
        ' The selected tab decides the setting: tab 0 stores a worksheet name with "$", the other
        ' tab stores a named range.
        If Me.tc_table.SelectedIndex = 0 Then
          ' Selected Worksheet
          ' _Datasource contains the name of the worksheet
          My.Settings.WorksheetSelected = True
          My.Settings.Worksheet = _Datasource
        Else
          ' Selected Namedrange
          ' _Datasource contains the name of the named range
          My.Settings.WorksheetSelected = False
          My.Settings.NamedRange = _Datasource
        End If


      End If

    End If

  End Sub

#Region "Button click events"
  Private Sub b_Click(sender As System.Object, e As System.EventArgs) _
      Handles b_1.Click,
              b_2.Click,
              b_3.Click

    ' The page number is the third character of the clicked button's name, so "b_2" gives page 2.
    ' This works only while page buttons are named "b_" plus one digit, which limits the wizard to
    ' pages 1 to 9.
    _PageNumber = Integer.Parse(CType(sender, Control).Name.Substring(2, 1))

    UpdateUI()
    DisableButtonsInLeftPanel()

  End Sub

  Private Sub b_cancel_Click(sender As Object, e As System.EventArgs) _
              Handles b_cancel.Click
    Me.Close()
  End Sub

  Private Sub b_previous_Click(sender As Object, e As System.EventArgs) Handles b_previous.Click

    _PageNumber -= 1
    UpdateUI()

  End Sub

  Private Sub b_next_Click(sender As System.Object, e As System.EventArgs) _
      Handles b_next.Click

    Dim Ok As Boolean = False

    ' Determine what to do
    Select Case _PageNumber
      Case 1
        _AlreadyCheckedForUnvisibleRows = False

        ' check Existenz der Datenquelle 
        '   Falls nicht existent, dann Fehlermeldung
        '   ansonsten Verzeichnisname für OpenFileDialog
        If CheckFile() Then

          '   Make in mru list
          WriteRegistryKey()
          ' Reloads the list after writing so it shows the registry's current entries.
          GetRegistryKeys()
          PreparePanelWorkbook()

          ' Get available worksheets and named ranges
          If GetWorksheetsAndNamedRanges() Then
            '     Check for last selected workbook and sheet
            '     Show worksheets and/or namedRanges in Tab
            PrepareTables()
            ' Must run after PrepareTables, because it selects items in the lists that
            ' PrepareTables binds.
            CheckForLastSelectedItem()
            Ok = True
          End If

        Else
          ' Show errormessage
          Ok = False
        End If


      Case 2 ' Auswahl der Datenquelle
        ' Resets the per-datasource flags before the new datasource is read.
        InitializeAfterChangingDatasource()
        ' finde Datenquelle, unterscheidung zwischen worksheets und NamedRanges
        _Datasource = CheckDatasource()

        ' Check for valid datasource
        If Not String.IsNullOrEmpty(_Datasource) Then

          ' Datenquelle ist gesetzt 
          '   Datenstand aus Datenquelle laden, 
          '   im Demomodus begrenzt, sonst ohne Einschränkung (0)
          If GetRecipients(_Datasource) Then

            '     Datenstand des ersten Datensatzes anzeigen
            If GetFirstRecord() Then
              ' Show placheholders of record 1
              FillListbox()
              Ok = True
            Else
              Ok = False
            End If
          End If

        Else
          _ErrorMessage = _ErrorNoDatasource
          Ok = False
        End If

      ' Page 3 needs no checks, because inserting is done with btnInsert.
      Case 3 ' Platzhalter einfügen

        Ok = True

      Case Else

        Ok = True

    End Select

    ' Page can only be increased up to _PageCount
    If Ok Then
      _PageNumber += 1

      If _PageNumber <= _PageCount Then
        ' Re-enables the button of the page just reached, because DisableButtonsInLeftPanel may
        ' have disabled it. When the new number is above _PageCount no such button exists, so the
        ' lookup is skipped.
        Me.tlb_sample.Controls(_cButton & _PageNumber.ToString).Enabled = True
        UpdateUI()
      End If
    Else
      ' _ErrorMessage is set by the check that failed. If GetRecipients fails, its message is
      ' shown here.
      System.Windows.Forms.MessageBox.Show(_ErrorMessage, "Serienmail", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

  End Sub

  Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnInsert.Click

    If CheckSelectedColumn() Then

      Dim SelectedRecord As clsRecord = CType(Me.lboColumns.SelectedItem, clsRecord)

      Me.InsertPlaceholderInEmailText(SelectedRecord)

    End If

  End Sub

#Region "Workbook"
  Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click

    ' Find Workbook
    Me.ofdWorkbook.Filter = _FilterExcelFiles
    If Me.ofdWorkbook.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Me.tboWorkbook.Text = Me.ofdWorkbook.FileName
      ' Keeps the chosen file's folder for the OpenFileDialog.
      _DirectoryExcelFile = System.IO.Path.GetDirectoryName(Me.ofdWorkbook.FileName)
    End If

  End Sub

  Private Sub btnDeleteRegistryKey_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteRegistryKey.Click

    If Me.lboMRU.SelectedIndex >= 0 Then
      If DeleteRegistryKey() Then
        ' Clear textbox and reload the list from registry
        Me.tboWorkbook.Text = String.Empty
        GetRegistryKeys()
      End If
      PreparePanelWorkbook()
    Else
      MessageBox.Show(_NoEntrySelected, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

  End Sub

  Private Sub lboMRU_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lboMRU.SelectedIndexChanged

    If Me.lboMRU.SelectedIndex >= 0 Then
      Dim value As String = Me.lboMRU.Items(Me.lboMRU.SelectedIndex).ToString
      If System.IO.File.Exists(value) Then
        Me.tboWorkbook.Text = value
      Else
        ' File does not exist any more
        If clsFunctions.AskUser(_AskForDeleteEntry.Replace(_cPercent, value)) = DialogResult.Yes Then
          If DeleteRegistryKey() Then
            ' Clear textbox and reload the list from registry
            Me.tboWorkbook.Text = String.Empty
            GetRegistryKeys()
          End If
        End If
      End If
    End If
  End Sub

  Private Sub lboMRU_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lboMRU.MouseDown

    ' With an empty list, both context menu items are disabled so they cannot act on nothing.
    If Me.lboMRU.Items.Count = 0 Then
      Me.tsmDeleteFromMru.Enabled = False
      Me.tsmOpenWorkbook.Enabled = False
    Else
      Me.tsmDeleteFromMru.Enabled = True
      Me.tsmOpenWorkbook.Enabled = True
    End If

  End Sub

  Private Sub tsmDeleteFromMru_Click(sender As Object, e As EventArgs) Handles tsmDeleteFromMru.Click

    If Me.lboMRU.SelectedIndex >= 0 Then
      If DeleteRegistryKey() Then
        ' Clear textbox and reload the list from registry
        Me.tboWorkbook.Text = String.Empty
        GetRegistryKeys()
      End If
      PreparePanelWorkbook()
    Else
      MessageBox.Show(_NoEntrySelected, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

  End Sub
#End Region

  Private Sub tsmOpenWorkbook_Click(sender As Object, e As EventArgs) Handles tsmOpenWorkbook.Click

    If Me.lboMRU.SelectedIndex >= 0 Then
      ' Opens the selected workbook through the shell.
      clsFunctions.FollowHyperlink(Me.lboMRU.SelectedItem.ToString)
    End If

  End Sub

#End Region

#End Region

End Class

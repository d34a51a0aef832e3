Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Net.Mail
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Ribbon

Partial Class frmSerienmail
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.

    ''' <summary>
    ''' Page numbering starts at one while the page count starts at zero, so until a count is
    ''' assigned the current page number is larger than the count.
    ''' </summary>
    Private _PageNumber As Integer = 1
    Private _PageCount As Integer = 0
    ''' <summary>
    ''' The form treats Outlook as online until this flag is set to True.
    ''' </summary>
    Private _IsOutlookOffline As Boolean = False
    ''' <summary>
    ''' Both flags start as False, so whatever they guard counts as not yet done each time a new
    ''' form is created.
    ''' </summary>
    Private _ComboBoxSelectionInitialized As Boolean = False
    Private _AlreadyCheckedForUnvisibleRows As Boolean = False
    ''' <summary>
    ''' All the message fields below are read from the resource classes once, when the form's
    ''' fields are initialised. The lookup uses the current UI culture at that moment, so a
    ''' later culture change does not alter the texts of a form that already exists.
    ''' </summary>
    Private _NoExcelFile As String = My.Resources.frmSerienmailStrings.NoExcelFile
    Private _ErrorExcelFile As String = My.Resources.frmSerienmailStrings.ErrorExcelFile
    Private _ErrorNoRecords As String = My.Resources.frmSerienmailStrings.ErrorNoRecords
    Private _ErrorNoDatasource As String = My.Resources.frmSerienmailStrings.ErrorNoDatasource
    Private _ErrorNoRecordSelected As String = My.Resources.frmSerienmailStrings.ErrorNoRecordSelected
    Private _ErrorNoEmailAddress As String = My.Resources.frmSerienmailStrings.ErrorNoEmailAddress
    Private _ErrorInvalidEmailAddress As String = My.Resources.frmSerienmailStrings.ErrorInvalidEmailAddress
    Private _ErrorInvalidEmailColumn As String = My.Resources.frmSerienmailStrings.ErrorInvalidEmailColumn
    Private _ErrorMissingPlaceholders As String = My.Resources.frmSerienmailStrings.ErrorMissingPlaceholders
    Private _ErrorPasswordAttachment As String = My.Resources.frmSerienmailStrings.ErrorPasswordAttachment
    Private _ErrorPasswordAttachmentProtocol As String = My.Resources.frmSerienmailStrings.ErrorPasswordAttachmentProtocol
    Private _ErrorNoSelectedRecords As String = My.Resources.frmSerienmailStrings.ErrorNoSelectedRecords
    Private _ErrorSending As String = My.Resources.frmSerienmailStrings.Sending
    Private _ErrorRecordSelectedNotOK As String = My.Resources.frmSerienmailStrings.ErrorRecordSelectedNotOK
    Private _ErrorRecordSelectedNotForSend As String = My.Resources.frmSerienmailStrings.ErrorRecordSelectedNotForSend
    ''' <summary>
    ''' This text comes from clsSendEmailStrings rather than frmSerienmailStrings, so its
    ''' wording has to be changed in that resource set.
    ''' </summary>
    Private _ErrorMissingEmailAddress As String = My.Resources.clsSendEmailStrings.ErrorMissingEmailAddress
    Private _ErrorEmailAddressNotValid As String = My.Resources.frmSerienmailStrings.ErrorEmailAddressNotValid
    Private _ErrorCcAddressNotValid As String = My.Resources.frmSerienmailStrings.ErrorCcAddressNotValid
    Private _ErrorBccAddressNotValid As String = My.Resources.frmSerienmailStrings.ErrorBccAddressNotValid
    Private _MessageWorkbookWithErrorRecords As String = My.Resources.frmSerienmailStrings.MessageWorkbookWithErrorRecords
    Private _MessageOutlookProfile As String = My.Resources.frmSerienmailStrings.MessageOutlookProfile
    Private _MessageMailHasChanged As String = My.Resources.frmSerienmailStrings.MessageMailHasChanged
    Private _ErrorNoProtocolFile As String = My.Resources.frmSerienmailStrings.ErrorNoProtocolFile
    Private _MessageNoAttachmentColumns As String = My.Resources.frmSerienmailStrings.MessageNoAttachmentColumns
    Private _TestmailOK As String = My.Resources.frmSerienmailStrings.MessageTestmailOk
    Private _ColumnNameErrorHint As String = My.Resources.frmSerienmailStrings.ColumnNameErrorHint
    Private _ColumnNamePassword As String = My.Resources.frmSerienmailStrings.ColumnNamePassword
    Private _ImportantHint As String = My.Resources.frmSerienmailStrings.ImportantHint
    ''' <summary>
    ''' The sending and test-run texts come in matching pairs here and below, so a change to one
    ''' wording usually needs its counterpart changed as well.
    ''' </summary>
    Private _Versand As String = My.Resources.frmSerienmailStrings.MessageSending
    Private _Testrun As String = My.Resources.frmSerienmailStrings.MessageTestrun
    Private _Testing As String = My.Resources.frmSerienmailStrings.LabelTesting
    Private _Sending As String = My.Resources.frmSerienmailStrings.LabelSending
    Private _ColumnSending As String = My.Resources.frmSerienmailStrings.ColumnSending
    Private _PlaceholderAttachment As String = My.Resources.frmSerienmailStrings.PlaceholderAttachment
    Private _FilterExcelFiles As String = My.Resources.frmSerienmailStrings.FilterExcelFiles
    Private _Von As String = My.Resources.frmSerienmailStrings.From
    Private _Datensatz As String = My.Resources.frmSerienmailStrings.Record
    ''' <summary>
    ''' Start, end and count messages exist once for real sending and once for test runs, and a
    ''' change to one of them leaves the other unchanged.
    ''' </summary>
    Private _StartVersand As String = My.Resources.frmSerienmailStrings.MessageStartSending
    Private _StartTestrun As String = My.Resources.frmSerienmailStrings.MessageStartTestrun
    Private _EndVersand As String = My.Resources.frmSerienmailStrings.MessageEndSensing
    Private _EndTestrun As String = My.Resources.frmSerienmailStrings.MessageEndTestrun
    Private _AnzahlOK As String = My.Resources.frmSerienmailStrings.MessageNumberEmailsOk
    Private _AnzahlNichtOK As String = My.Resources.frmSerienmailStrings.MessageNumberEmailsNotOk
    Private _AnzahlOKTestrun As String = My.Resources.frmSerienmailStrings.MessageOkTestrun
    Private _AnzahlNichtOKTestrun As String = My.Resources.frmSerienmailStrings.MessageNotOkTestrun
    Private _AskForSending As String = My.Resources.frmSerienmailStrings.AskForSending
    Private _MessageOutlookOffline As String = My.Resources.frmSerienmailStrings.MessageOutlookOffline
    Private _MessageOutlookOnline As String = My.Resources.frmSerienmailStrings.MessageOutlookOnline
    Private _NoEntrySelected As String = My.Resources.frmSerienmailStrings.MessageNoEntrySelected
    Private _AskForDeleteEntry As String = My.Resources.frmSerienmailStrings.AskForDeleteEntry
    Private _AskForCancelSending As String = My.Resources.frmSerienmailStrings.AskForCancelSending
    Private _CheckFormattingAndSpelling As String = My.Resources.frmSerienmailStrings.CheckFormattingAndSpelling

    ''' <summary>
    ''' Field initialisers run before this body, so every message string is already loaded by
    ''' the time InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class is always disposed, even when disposing
        ' the components throws.
        Try
            ' disposing is False when the call comes from the finaliser, and then other
            ' managed objects must not be touched. components stays Nothing unless it has been
            ' assigned, which is why it is checked before use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form.Dispose releases the window handle and disposes the child
            ' controls. It runs on both the explicit path and the finaliser path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

Imports System.ComponentModel
Imports clsOffice = ClassLibraryCommon.clsOffice
Imports clsString = ClassLibraryCommon.clsString
Imports clsRegistry = ClassLibraryCommon.clsRegistry
Imports clsFileFolder = ClassLibraryCommon.clsFileFolder
Imports clsExcel = ClassLibraryCommon.clsExcel
Imports clsControls = ClassLibraryCommon.clsControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSerienmail
    Inherits System.Windows.Forms.Form

    'Von der Windows Form-Designerklasse erforderlich.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblSelected2 As System.Windows.Forms.Label
    Friend WithEvents tboCountRecords2 As System.Windows.Forms.TextBox
    Friend WithEvents lblCountRecords2 As System.Windows.Forms.Label
    Friend WithEvents gboHinwiese As System.Windows.Forms.GroupBox
    Friend WithEvents tboHinweise As System.Windows.Forms.TextBox
    Friend WithEvents chkCopy As System.Windows.Forms.CheckBox
    Friend WithEvents lblCopy As System.Windows.Forms.Label
    Friend WithEvents chkTestrun As System.Windows.Forms.CheckBox
    Friend WithEvents lblTestrun As System.Windows.Forms.Label
    Friend WithEvents btnTestEmail As System.Windows.Forms.Button
    Friend WithEvents tboDuplicates As System.Windows.Forms.TextBox
    Friend WithEvents lblDuplicates As System.Windows.Forms.Label
    Friend WithEvents lblSelection As System.Windows.Forms.Label
    Friend WithEvents cboSelection As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Holds the two items tsmOpenWorkbook and tsmDeleteFromMru.
    ''' </summary>
    Friend WithEvents cmsMru As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmOpenWorkbook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDeleteFromMru As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExcelFilter As System.Windows.Forms.Button
    Friend WithEvents chkBcc As System.Windows.Forms.CheckBox
    Friend WithEvents lblBcc As System.Windows.Forms.Label
    Friend WithEvents chkCc As System.Windows.Forms.CheckBox
    Friend WithEvents lblCc As System.Windows.Forms.Label
    ''' <summary>
    ''' Groups chkZeitversetzt, nudMinutes and nudRecords with their labels. The NumericUpDown
    ''' controls return Decimal values, which callers must convert to Integer.
    ''' </summary>
    Friend WithEvents gboZeitversetzt As GroupBox
    Friend WithEvents lblZeitversetztMinuten As Label
    Friend WithEvents nudMinutes As NumericUpDown
    Friend WithEvents lblZeitversetztRecords As Label
    Friend WithEvents nudRecords As NumericUpDown
    Friend WithEvents lblZeitversetztNach As Label
    Friend WithEvents chkZeitversetzt As CheckBox
    Friend WithEvents btnFilterRecords As Button
    Friend WithEvents tboMaxAttachments As TextBox
    Friend WithEvents lblMaxAttachments As Label
    Friend WithEvents chkCloseEmailWindow As System.Windows.Forms.CheckBox
    Friend WithEvents lblCloseEmailWindow As System.Windows.Forms.Label
    Friend WithEvents chkSaveEmailAsDraft As CheckBox
    Friend WithEvents lblSaveMailAsDraft As Label
    ''' <summary>
    ''' A TextBox, so any limit typed here arrives as text and must be parsed before use.
    ''' </summary>
    Friend WithEvents tboMaxEmailHeaderProperties As TextBox
    Friend WithEvents lblMaxEmailHeaderProperties As Label

#Region "Declarations"

#Region "Private Variables"
    Private _DirectoryExcelFile As String
    Private _ErrorMessage As String
    ''' <summary>
    ''' _Worksheets and _NamedRanges are Nothing until a List is created. Adding to them earlier
    ''' throws NullReferenceException.
    ''' </summary>
    Private _Worksheets As List(Of String)
    Private _NamedRanges As List(Of String)
    ''' <summary>
    ''' Nothing until a DataTable is assigned. Each column constant below is one column name that
    ''' code can look up by string.
    ''' </summary>
    Private _dtRecipients As DataTable
    Private _lstColumns As List(Of clsRecord)
    ''' <summary>
    ''' The Email, Cc and Bcc indexes all default to 0. A zero index can't be told apart from a real
    ''' first column unless code sets these before use.
    ''' </summary>
    Private _IndexEmailColumn As Integer
    Private _IndexCcColumn As Integer
    Private _IndexBccColumn As Integer
    Private _Datasource As String
    Private _EmailColumn As String
    Private _PlaceholderSubject As clsPlaceholders
    Private _PlaceholderText As clsPlaceholders
    Private _PlaceholderHtml As clsPlaceholders
    Private _Attachments As clsAttachments
    Private _EmailHeaderPropertyColumns As List(Of String)
    Private _LinksSubject As clsLinks
    Private _LinksText As clsLinks
    Private _LinksHtml As clsLinks
    Private _ArePlaceholdersOK As Boolean
    ''' <summary>
    ''' A Dictionary keeps each key only once. Add with an existing key throws ArgumentException,
    ''' while assigning through the indexer overwrites the stored Integer.
    ''' </summary>
    Private _EmailAddresses As Dictionary(Of String, Integer)
    Private _CountErrorRecords As Integer
    Private _CountErrorsUnknownName As Integer
    Private _CountSelectedRecords As Integer
    Private _ErrorMailHasChanged As Boolean
    Private _StartMessage As String
    Private _CountSendMails As Integer
    Private _CountNotSendMails As Integer
    Private _CountDuplicates As Integer
    Private _CountAttachmentColumns As Integer
    ''' <summary>
    ''' _StartTime and _EndTime are DateTime.MinValue until set. Subtracting them before both are
    ''' assigned gives a meaningless span.
    ''' </summary>
    Private _StartTime As DateTime
    Private _EndTime As DateTime
    Private _IsDemoVersion As Boolean
    ''' <summary>
    ''' Nothing until a List is created, and kept next to the separate Integer count
    ''' _CountUnvisibleRecordsExcel.
    ''' </summary>
    Private _UnvisibleRecords As List(Of Integer)
    Private _CountUnvisibleRecordsExcel As Integer
    Private _ExistsColumnCc As Boolean
    Private _ExistsColumnBcc As Boolean
    ''' <summary>
    ''' _FromRecordNumber and _ToRecordNumber both start at 0, which gives an empty range until code
    ''' assigns them.
    ''' </summary>
    Private _FromRecordNumber As Integer
    Private _ToRecordNumber As Integer
    Private _CountErrorFormattingAndSpelling As Integer
    Private _ExistsPasswordColumn As Boolean
    Private _ExistsColumnPasswordAndAttachments As Boolean
    Private _CountEmailHeaderColumns As Integer
    Private _IsWithEmailHeader As Boolean
#End Region

#Region "Public Variables"
#End Region

#Region "Constants"
    ''' <summary>
    ''' A single space character.
    ''' </summary>
    Private Const _cBlank As String = " "
    ''' <summary>
    ''' Holds the same one-character value as _cPercent.
    ''' </summary>
    Private Const _cErrorPlaceholder As String = "%"
    Private Const _cPassword As String = "Password"

    ''' <summary>
    ''' Joined with a number, this prefix gives the names p_1 to p_6, and _cButton does the same for
    ''' b_1 to b_6.
    ''' </summary>
    Private Const _cPanel As String = "p_"
    Private Const _cButton As String = "b_"

    ''' <summary>
    ''' Holds the same value as _cRegistryDatasource, so both constants name the same key text.
    ''' </summary>
    Private Const _cRegKeyDatasource As String = "Datenquelle"
    ''' <summary>
    ''' The value 1, as opposed to the zero-based _cIndexWorksheet.
    ''' </summary>
    Private Const _cFirstIndex As Integer = 1
    Private Const _cCodeWorksheet As String = "$"
    ''' <summary>
    ''' Matches a run of one or more digits. In .NET, \d also matches non-ASCII Unicode decimal
    ''' digits unless RegexOptions.ECMAScript is used.
    ''' </summary>
    Private Const _cRegExNumber As String = "\d+"
    ''' <summary>
    ''' _cColumnVersenden through _cColumnExcelVisible are five distinct column names kept as
    ''' constants, so every lookup uses one spelling.
    ''' </summary>
    Private Const _cColumnVersenden As String = "SendEmail"
    Private Const _cColumnDuplikat As String = "Duplicate"
    Private Const _cColumnError As String = "ErrorInRow"
    Private Const _cColumnErrorHint As String = "ErrorHint"
    Private Const _cColumnExcelVisible As String = "ExcelVisible"
    ''' <summary>
    ''' The value 0, used as an index.
    ''' </summary>
    Private Const _cIndexWorksheet As Integer = 0
    ''' <summary>
    ''' These names have the same spelling as the Cc and Bcc flags _ExistsColumnCc and
    ''' _ExistsColumnBcc refer to, but are separate strings.
    ''' </summary>
    Private Const _cColumnCc As String = "Cc"
    Private Const _cColumnBcc As String = "Bcc"
    ''' <summary>
    ''' A fixed column name, distinct from the other column constants.
    ''' </summary>
    Private Const _cColumnNameID As String = "SerienmailID"
    Private Const _cRegistryDatasource As String = "Datenquelle"
    ''' <summary>
    ''' A cap of 20 entries.
    ''' </summary>
    Private Const _cMaxEntriesRegistry As Integer = 20
    ''' <summary>
    ''' _cApplication and the three _cSerienmail constants after it are fixed key strings. Changing
    ''' one makes data stored under the old text unreachable.
    ''' </summary>
    Private Const _cApplication As String = "Serienmail"
    Private Const _cSerienmailWorkbook As String = "SerienmailWorkbook"
    Private Const _cSerienmailDatasource As String = "SerienmailDatasource"
    Private Const _cSerienmailOptionalPlaceholders As String = "SerienmailOptionalPlaceholders"
#End Region

#Region "Variables that can be translated into different languages"
    Private Const _cPercent As String = "%"
#End Region

    ''' <summary>
    ''' A Char field starts as Chr(0) until assigned, so splitting on it earlier finds no delimiter
    ''' in normal text.
    ''' </summary>
    Private _EmailDelimiter As Char
    Private _Subject As String

    ''' <summary>
    ''' Holds an Outlook Interop MailItem, a COM object, and is Nothing until one is assigned.
    ''' Members called on it before then throw NullReferenceException.
    ''' </summary>
    Private _Mail As Microsoft.Office.Interop.Outlook.MailItem

    ' CloseEmailWindow
    Private _CloseEmailWindow As Boolean
#End Region

End Class

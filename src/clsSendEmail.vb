Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop

''' <summary>
''' Class to send the E-Mail's
''' </summary>
''' <remarks></remarks>
Public Class clsSendEmail

#Region "Events"

    ''' <summary>
    ''' Event if an item is sent
    ''' </summary>
    ''' <param name="EmailAddress">Email address of the recipient</param>
    ''' <param name="Counter">Counter</param>
    ''' <param name="Count">Total count</param>
    ''' <remarks></remarks>
    Public Event ItemSend(ByVal EmailAddress As String, ByVal Counter As Integer, ByVal Count As Integer)

#End Region ' Events

#Region "Private Fields"

    ''' <summary>
    ''' Datarowview
    ''' </summary>
    ''' <remarks></remarks>
    Private _drv As DataRowView
    ''' <summary>
    ''' Errormessage for the actual row
    ''' </summary>
    ''' <remarks></remarks>
    Private _ErrorMessageRow As String

    ''' <summary>
    ''' Changed subject
    ''' </summary>
    ''' <remarks></remarks>
    Private _NewSubject As String

    '''<summery>
    ''' Changed Html-body
    '''</summery>
    '''<remarks></remarks>
    Private _NewHtmlBody As String

    ''' <summary>
    ''' Attachments for one row
    ''' </summary>
    ''' <remarks></remarks>
    Private _AttachedFiles As List(Of String)

    ''' <summary>
    ''' Email header properties for this item
    ''' </summary>
    ''' <remarks></remarks>
    Private _EmailHeaderProperties As New List(Of EmailHeaderPropertyModel)

#End Region ' Private Fields

#Region "Private Constants"

    ''' <summary>
    ''' Constant: Blank
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cBlank As String = " "
    ''' <summary>
    ''' Constant: Column Send object
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cColumnVersenden As String = "SendEmail"
    ''' <summary>
    ''' Constant: DataTable name: Recipients
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cTableName As String = "Recipients"
    ''' <summary>
    ''' Constant: <a href="mailto:
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cHrefMailTo As String = "<a href=""mailto:"
    ''' <summary>
    ''' Constant: <a href="
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cHrefAddress As String = "<a href="""
    ''' <summary>
    ''' Constant: subject=
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cSubject As String = "subject="
    ''' <summary>
    ''' Constant: &amp;
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cAmp As String = "&amp;"
    ''' <summary>
    ''' Constant: cc=
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cCc As String = "cc="

    ''' <summary>
    ''' Constant: ">
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cEndTagHref As String = """>"
    ''' <summary>
    ''' Constant: </a>
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cEndTagLink As String = "</a>"
    ''' <summary>
    ''' Constant: "\w+"
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cRegExCharacter As String = "\w+"

    ''' <summary>
    ''' Constant: :
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cColon As String = ": "
    ''' <summary>
    ''' Constant: ,
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cComma As String = ", "
    ''' <summary>
    ''' Constant: .
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cDot As String = "."
    ''' <summary>
    ''' Constant: Semicolon: ;
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cSemicolon As Char = ";"c
    ''' <summary>
    ''' Constant: Fragezeichen ?
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cQuestionmark As String = "?"
    ''' <summary>
    ''' Constant: Prozentzeichen %
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cPercent As String = "%"
    ''' <summary>
    '''Constant: Column error
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cColumnError As String = "ErrorInRow"
    '''<summery>
    ''' Constant: Column ErrorHint
    '''</summery>
    '''<remarks></remarks>
    Private Const _cColumnErrorHint As String = "ErrorHint"

    ''' <summary>
    ''' Prefix that Send joins with a header column name to build the property name passed to
    ''' PropertyAccessor.SetProperty. Each configured column therefore becomes a named custom
    ''' property on the outgoing item, for example column "Region" gives this prefix followed
    ''' directly by "Region".
    ''' </summary>
    Private Const _cCustomPropertyPrefix As String = "http://schemas.microsoft.com/mapi/string/{00020386-0000-0000-C000-000000000046}/"

#End Region ' Private Constants

#Region "Private mscorlib.resources"

    ''' <summary>
    ''' Resource texts are read once, when the instance is created. Several contain a "%" that the
    ''' checking methods replace with a placeholder, column or file name before storing the text in
    ''' _ErrorMessageRow.
    ''' </summary>
    Private _cErrorNoEmailAddress As String = My.Resources.clsSendEmailStrings.ErrorNoEmailAddress
    Private _cErrorNoHyperlink As String = My.Resources.clsSendEmailStrings.ErrorNoHyperlink
    Private _cErrorNoValidEmailAddress As String = My.Resources.clsSendEmailStrings.ErrorNoValidEmailAddress
    Private _cErrorNoValidHyperlink As String = My.Resources.clsSendEmailStrings.ErrorNoValidHyperlink
    Private _cErrorPlaceHolderNotInDatasource As String = My.Resources.clsSendEmailStrings.ErrorPlaceHolderNotInDatasource

    ''' <summary>
    ''' Used by GetSubject, GetBodytext and CheckForPlaceholders when a mandatory or embedded
    ''' placeholder has an empty value; "%" becomes the placeholder name.
    ''' </summary>
    Private _cErrorPlaceHolderBlank As String = My.Resources.clsSendEmailStrings.ErrorPlaceHolderBlank
    ''' <summary>
    ''' Used only by GetBodytext for %%Link…%% placeholders: NoLinkNumber when no usable number is
    ''' found, NoLinkInfo when no clsLink is found for that number.
    ''' </summary>
    Private _cPlaceholderNoLinkNumber As String = My.Resources.clsSendEmailStrings.PlaceholderNoLinkNumber
    Private _cPlaceholderNoLinkText As String = My.Resources.clsSendEmailStrings.PlaceholderNoLinkText
    Private _cPlaceholderNoLinkInfo As String = My.Resources.clsSendEmailStrings.PlaceholderNoLinkInfo
    ''' <summary>
    ''' Raised when a column typed DateTime gives a string that IsDate rejects; "%" becomes the
    ''' placeholder name.
    ''' </summary>
    Private _cErrorPlaceHolderNoDate As String = My.Resources.clsSendEmailStrings.ErrorPlaceHolderNoDate
    ''' <summary>
    ''' LookForAttachments replaces "%" with the file path taken from the row when that file is not
    ''' found.
    ''' </summary>
    Private _cErrorAttachment As String = My.Resources.clsSendEmailStrings.ErrorAttachment

    ''' <summary>
    ''' Short hint written into the ErrorHint column of a row whose e-mail address is DBNull, while
    ''' _cErrorNoEmailAddress becomes the row message.
    ''' </summary>
    Private _cErrorMissingEmailAddress As String = My.Resources.clsSendEmailStrings.ErrorMissingEmailAddress
    Private _cErrorMissingAttachment As String = My.Resources.clsSendEmailStrings.ErrorMissingAttachment
    Private _cErrorMissingLinkText As String = My.Resources.clsSendEmailStrings.ErrorMissingLinkText

    ''' <summary>
    ''' Prefix for column-related errors, which are built as "&lt;Column&gt; &lt;name&gt;:
    ''' &lt;message&gt;".
    ''' </summary>
    Private _cSpalte As String = My.Resources.clsSendEmailStrings.Column

#End Region ' mscorlib.resources

#Region "Constanten für Formatierung"
    ''' <summary>
    ''' Standard .NET currency format specifier. Decimal placeholder values are formatted with the
    ''' current culture's currency symbol and decimal places, so 1234.5 under a German culture
    ''' becomes "1.234,50 €".
    ''' </summary>
    Private Const _cFormatEuro As String = "c"

#End Region

#Region "Messagebox-Texte"
    ''' <summary>
    ''' Constant: User has canceled
    ''' </summary>
    ''' <remarks></remarks>
    Private _cCancelledByUser As String = My.Resources.clsSendEmailStrings.AbortByUser

#End Region

#Region "Instance Fields"

    ''' <summary>
    ''' Count of sended Mails as integer
    ''' </summary>
    ''' <remarks></remarks>
    Private _CountSendMails As Integer

    ''' <summary>
    ''' Count of errors
    ''' </summary>
    ''' <remarks></remarks>
    Private _CountErrors As Integer
    ''' <summary>
    ''' Count Errors with unknown Name due to validating placeholders in Subject
    ''' </summary>
    ''' <remarks></remarks>
    Private _CountErrorsUnknownName As Integer

    ''' <summary>
    ''' Boolean if the error e-mail has changed(deleted or moved after sending)
    ''' </summary>
    ''' <remarks></remarks>
    Private _ErrorMailHasChanged As Boolean

    ''' <summary>
    ''' Errormessage, Beginning with line 1, Me for internal processing and %E for output to Outlook's Statusbar.
    ''' This Messages will displayed in the Form - frmMain - Richtextbox txtOutput and as MessageBox.
    ''' </summary>
    ''' <remarks></remarks>
    Private _ErrorMessage As String

    ''' <summary>
    ''' Set to True once a test mail has been saved as an HTML file. Nothing in this class sets it
    ''' back to False, so it stays True for the rest of the instance's life.
    ''' </summary>
    Private _IsHtmlFileNew As Boolean
    ''' <summary>
    ''' The actual mail-item
    ''' </summary>
    ''' <remarks></remarks>
    Private _olMail As Outlook.MailItem
    ''' <summary>
    ''' The represented column in the Email - Column in datatable Recipients
    ''' </summary>
    ''' <remarks></remarks>
    Private _EmailColumn As String
    ''' <summary>
    ''' The represented column as ID - Column in datatable Recipients
    ''' </summary>
    ''' <remarks></remarks>
    Private _IDColumn As String

    ''' <summary>
    ''' Boolean if there exist a Cc-Column
    ''' </summary>
    ''' <remarks></remarks>
    Private _WithCc As Boolean
    ''' <summary>
    ''' Boolean if there exist a Bcc-Column
    ''' </summary>
    ''' <remarks></remarks>
    Private _WithBcc As Boolean
    ''' <summary>
    ''' Row with Errors from the Datatable Recipients
    ''' </summary>
    ''' <remarks></remarks>
    Private _RowID As Integer

    ''' <summary>
    ''' The Datatable Recipients 
    ''' </summary>
    ''' <remarks></remarks>
    Private _Recipients As DataTable
    ''' <summary>
    ''' Collection of LinksInSubject
    ''' </summary>
    ''' <remarks></remarks>
    Private _LinksSubject As clsLinks
    ''' <summary>
    ''' Collection of Links
    ''' </summary>
    ''' <remarks></remarks>
    Private _LinksText As clsLinks
    ''' <summary>
    ''' Collection of placeholders with errors in Subject
    ''' </summary>
    ''' <remarks></remarks>
    Private _PlaceholderSubject As clsPlaceholders
    ''' <summary>
    ''' Collection of placeholders with errors in Text
    ''' </summary>
    ''' <remarks></remarks>
    Private _PlaceholderText As clsPlaceholders
    ''' <summary>
    ''' Collection of attachments
    ''' </summary>
    ''' <remarks></remarks>
    Private _Attachments As clsAttachments
    ''' <summary>
    ''' The Email header property columns by column name
    ''' </summary>
    ''' <remarks></remarks>
    Private _EmailHeaderPropertyColumns As List(Of String)
    ''' <summary>
    ''' Boolean if this is a test run
    ''' </summary>
    ''' <remarks></remarks>
    Private _TestRun As Boolean
    ''' <summary>
    ''' Boolean if copy in sendobjects
    ''' </summary>
    ''' <remarks></remarks>
    Private _CopyInSendObjects As Boolean
    ''' <summary>
    ''' Boolean if ignore attachments
    ''' </summary>
    ''' <remarks></remarks>
    Private _IgnoreAttachments As Boolean
    ''' <summary>
    ''' Filename for testmail
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilenameTestmail As String
    ''' <summary>
    ''' Property: Number of records sent after which a break is activated
    ''' </summary>
    ''' <value>DelayAfterRecords</value>
    ''' <returns>Int32</returns>
    ''' <remarks></remarks>
    Private _DelayAfterRecords As Integer
    ''' <summary>
    ''' Property: Number of minutes to extend the DeferredDeliveryTime
    ''' </summary>
    ''' <value>DelayInMinutes</value>
    ''' <returns>Int32</returns>
    ''' <remarks></remarks>
    Private _DelayInMinutes As Integer

#End Region ' Instance Fields

#Region "Constructors"

    ''' <summary>
    ''' Creates a new instance of clsSendEmail
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

#End Region ' Constructors

#Region "Properties"
    ''' <summary>
    ''' Get count of sending Mails
    ''' </summary>
    ''' <value>CountSendmails</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CountSendmails() As Integer
        Get
            ' Incremented once for each row that ends without a row error. This includes rows
            ' processed with TestRun set, where no mail is actually sent.
            Return _CountSendMails
        End Get
    End Property

    ''' <summary>
    ''' Get count of errors
    ''' </summary>
    ''' <value>CountErrors</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CountErrors() As Integer
        Get
            ' Incremented once for each row whose _ErrorMessageRow is non-empty at the end of
            ' processing. This covers missing addresses, validation failures and send failures
            ' alike.
            Return _CountErrors
        End Get
    End Property

    ''' <summary>
    ''' Get counter for names with unknown names due to validating placeholders in Subject
    ''' </summary>
    ''' <value>CountErrorsUnknownName</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CountErrorsUnknownName() As Integer
        Get
            ' In Send this is incremented only when the final Outlook step (SaveAs or Send)
            ' throws. Such rows are counted in CountErrors as well.
            Return _CountErrorsUnknownName
        End Get
    End Property

    ''' <summary>
    ''' Boolean if the error e-mail has changed(deleted or moved after sending)
    ''' </summary>
    ''' <value>ErrorMailHasChanged</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorMailHasChanged() As Boolean
        Get
            ' Set only by the outer Catch in Send, when the exception's HResult equals the
            ' object-changed code. It is never reset.
            Return _ErrorMailHasChanged
        End Get
    End Property

    ''' <summary>
    ''' Get text of Errormessage
    ''' </summary>
    ''' <value>ErrorMessage</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorMessage() As String
        Get
            ' Normal runs append one line per failing row and the cancel text, across successive
            ' Send calls. A test mail replaces the whole text with a single message, and any
            ' exception reaching the outer Catch replaces everything collected so far.
            Return _ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Property: Is HTML-file new?
    ''' </summary>
    ''' <value>IsHtmlFileNew</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsHtmlFileNew() As Boolean
        Get
            Return _IsHtmlFileNew
        End Get
    End Property

    ''' <summary>
    ''' Write-only-Property OutlookMail
    ''' </summary>
    ''' <value>Outlook MailItem</value>
    ''' <remarks></remarks>
    Public WriteOnly Property olMail() As Outlook.MailItem
        Set(ByVal Value As Outlook.MailItem)
            ' Template item. LookForPlaceholders reads its Subject and HTMLBody for every row, and
            ' Send copies it once per row, so it must be set before Send.
            _olMail = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Register column of Email address
    ''' </summary>
    ''' <value>EmailColumn</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Property EmailColumn() As String
        Get
            ' Name of the recipient-address column. Its value becomes To, appears in ItemSend and
            ' error lines, and a DBNull value makes the row fail.
            Return _EmailColumn
        End Get
        Set(ByVal Value As String)
            _EmailColumn = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Register column of ID
    ''' </summary>
    ''' <value>IDColumn</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Property IDcolumn() As String
        Get
            ' Used twice: in test mode the view is filtered on this column equal to RowID, and for
            ' error lines its value is converted with CInt. It must therefore hold values
            ' convertible to Integer.
            Return _IDColumn
        End Get
        Set(ByVal Value As String)
            _IDColumn = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Cc = True or False
    ''' </summary>
    ''' <value>WithCc</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property WithCc() As Boolean
        Get
            ' When True, Recipients must contain a column named exactly "Cc", because Send reads
            ' _drv("Cc") directly.
            Return _WithCc
        End Get
        Set(ByVal Value As Boolean)
            _WithCc = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Bcc = True or False
    ''' </summary>
    ''' <value>WithBcc</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property WithBcc() As Boolean
        Get
            ' When True, Recipients must contain a column named exactly "Bcc", read directly by
            ' Send.
            Return _WithBcc
        End Get
        Set(ByVal Value As Boolean)
            _WithBcc = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Datasource with Error datarows RowID
    ''' </summary>
    ''' <value>RowID</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Property RowID() As Integer
        Get
            ' Read only when Send is called with TestEmail True. It then narrows the view to the
            ' single row whose IDColumn equals this value.
            Return _RowID
        End Get
        Set(ByVal Value As Integer)
            _RowID = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Get the datasource
    ''' </summary>
    ''' <value>Recipients</value>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Property Recipients() As DataTable
        Get
            ' Send renames this table to "Recipients" and reads the SendEmail column. It writes
            ' ErrorInRow and ErrorHint into failing rows, so all three columns must exist.
            Return _Recipients
        End Get
        Set(ByVal Value As DataTable)
            _Recipients = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only-Property Links in Subject
    ''' </summary>
    ''' <value>LinkSubject</value>
    ''' <remarks></remarks>
    Public WriteOnly Property LinksSubject() As clsLinks
        Set(ByVal Value As clsLinks)
            _LinksSubject = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only-Property links in Text
    ''' </summary>
    ''' <value>Links in Text</value>
    ''' <remarks></remarks>
    Public WriteOnly Property LinksText() As clsLinks
        Set(ByVal Value As clsLinks)
            ' GetCurrentLink searches this collection by LinkNumber for every %%Link…%%
            ' placeholder in the body. It must hold those links whenever the body contains such
            ' placeholders.
            _LinksText = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only-Property Placeholder with errors in Subject
    ''' </summary>
    ''' <value>Placeholder in Subject</value>
    ''' <remarks></remarks>
    Public WriteOnly Property PlaceholderSubject() As clsPlaceholders
        Set(ByVal Value As clsPlaceholders)
            ' When Nothing, the template subject is used unchanged. Otherwise each entry is
            ' checked and replaced again for every row.
            _PlaceholderSubject = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only-Property Placeholder with errors in Text
    ''' </summary>
    ''' <value>Placeholder in Text</value>
    ''' <remarks></remarks>
    Public WriteOnly Property PlaceholderText() As clsPlaceholders
        Set(ByVal Value As clsPlaceholders)
            ' When Nothing, the template HTML body is used unchanged. Otherwise GetBodytext
            ' processes each entry for every row.
            _PlaceholderText = Value
        End Set
    End Property

    ''' <summary>
    ''' Property Attachments
    ''' </summary>
    ''' <value>Attachments</value>
    ''' <returns>clsAttachments</returns>
    ''' <remarks></remarks>
    Public Property Attachments() As clsAttachments
        Get
            Return _Attachments
        End Get
        Set(ByVal Value As clsAttachments)
            ' LookForAttachments reads Count on this without a Nothing check, so it must be set
            ' unless IgnoreAttachments is True. Each entry names a column that holds a file path.
            _Attachments = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Email header properties by columns
    ''' </summary>
    ''' <value>EmailHeaderPropertyColumns</value>
    ''' <returns>List of String</returns>
    ''' <remarks></remarks>
    Public Property EmailHeaderPropertyColumns() As List(Of String)
        Get
            Return _EmailHeaderPropertyColumns
        End Get
        Set(ByVal Value As List(Of String))
            ' Each string is used both as the column read from the current row and as the custom
            ' property name placed after _cCustomPropertyPrefix.
            _EmailHeaderPropertyColumns = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Testrun True or False
    ''' </summary>
    ''' <value>TestRun</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property TestRun() As Boolean
        Get
            Return _TestRun
        End Get
        Set(ByVal Value As Boolean)
            ' When True, rows are still fully checked and counted, but no copy is made and nothing
            ' is sent. For normal calls ItemSend is still raised for each valid row.
            _TestRun = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: CopyInSendObjects True or False
    ''' </summary>
    ''' <value>CopyInSendObjects</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property CopyInSendObjects() As Boolean
        Get
            Return _CopyInSendObjects
        End Get
        Set(ByVal Value As Boolean)
            ' Send sets DeleteAfterSubmit to the inverse of this value, so True keeps a copy of
            ' each sent mail. Test mails are always deleted after submit, whatever this setting
            ' is.
            _CopyInSendObjects = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: IgnoreAttachments True or False
    ''' </summary>
    ''' <value>IgnoreAttachments</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property IgnoreAttachments() As Boolean
        Get
            Return _IgnoreAttachments
        End Get
        Set(ByVal Value As Boolean)
            ' When True, LookForAttachments is skipped, so attachment columns are neither checked
            ' for existing files nor attached.
            _IgnoreAttachments = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Filename for testmail (new)
    ''' </summary>
    ''' <value>FilenameTestmail</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property FilenameTestmail() As String
        Get
            Return _FilenameTestmail
        End Get
        Set(ByVal Value As String)
            ' Only used when Send runs with TestEmail True. A non-empty path causes the test item
            ' to be saved there as HTML just before it is sent.
            _FilenameTestmail = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Number of records sent after which a break is activated
    ''' </summary>
    ''' <value>DelayAfterRecords</value>
    ''' <returns>Int32</returns>
    ''' <remarks></remarks>
    Public Property DelayAfterRecords() As Integer
        Get
            Return _DelayAfterRecords
        End Get
        Set(ByVal Value As Integer)
            ' A value of 0 or less disables deferred delivery. Otherwise every mail after this
            ' many processed rows is deferred; see the calculation in Send.
            _DelayAfterRecords = Value
        End Set
    End Property

    ''' <summary>
    ''' Property: Number of minutes to extend the DeferredDeliveryTime
    ''' </summary>
    ''' <value>DelayInMinutes</value>
    ''' <returns>Int32</returns>
    ''' <remarks></remarks>
    Public Property DelayInMinutes() As Integer
        Get
            Return _DelayInMinutes
        End Get
        Set(ByVal Value As Integer)
            ' Minutes added per completed block of DelayAfterRecords rows, multiplied by the block
            ' number in Send.
            _DelayInMinutes = Value
        End Set
    End Property

#End Region ' Properties

#Region "Public Methods"
    ''' <summary>
    ''' Set Outlook to OFFLINE-Status to avoid Sending/Receiving of E-Mails
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub SetOutlookOffline()
    End Sub

    ''' <summary>
    ''' Sending e-mails to recipients, a Testmail or the Error-Email as administrating risk-minimisation
    ''' </summary>
    ''' <param name="TestEmail"></param>
    ''' <remarks>TestEmail: True - Testmail or Error-Email; else-Sending e-mails to Recipients</remarks>
    Public Sub Send(Optional ByVal TestEmail As Boolean = False)

        ' 1-based position within the filtered view. It counts every row visited, including rows
        ' that fail, and drives both the delay blocks and the ItemSend progress values.
        Dim Counter As Integer = 0

        ' Filled only in test mode with the sender's own address, which then replaces To, Cc and
        ' Bcc.
        Dim EmailAddress As String = Nothing ' E-Mailversand nur Test: To = E-Mail-Absender

        Dim FilterRange As String

        Dim RowNumber As Integer

        Dim DrvList As DataView

        ' Outlook Related Declarations
        Dim olItem As Outlook.MailItem

        Dim i As Integer

        ' Block index for deferred delivery, computed per row from Counter and DelayAfterRecords.
        Dim Multiplicator As Integer

        Dim eProperty As String
        Dim olBase As Outlook.PropertyAccessor

        Const cErrPre As String = " Error-Code: "

        ' Compared with ex.HResult in the outer Catch to decide whether ErrorMailHasChanged is
        ' set.
        Const cErrIllegalProperty As Integer = -2147221239 '&H80040109: object changed

        ' Localised parts of one error line, joined as "<Row> n <in datasource>, <E-mail address>
        ' <address>, <message>" for each failing row.
        Dim cError As String = My.Resources.clsSendEmailStrings.Row & " "
        Dim cInDatasource As String = " " & My.Resources.clsSendEmailStrings.InDatasource
        Dim cEmailaddress As String = My.Resources.clsSendEmailStrings.EmailAddress & " "
        Dim cErrorMessage As String = My.Resources.clsSendEmailStrings.MessageError & " "
        Dim cTestEmail As String = My.Resources.clsSendEmailStrings.TestEmail & " "

        ' Per-row problems are caught by the helpers and the inner Try. Anything reaching this Try
        ' ends processing of all remaining rows.
        Try

            ' Test mode takes the sender's address once, before the loop, and uses it for every
            ' selected row.
            If TestEmail Then EmailAddress = clsFunctions.GetEmailAddress()

            ' The view reads rows through DataRowView, so values written into _drv land in the
            ' underlying rows of Recipients and are visible to the caller afterwards.
            DrvList = New DataView
            ' set recipients tablename
            _Recipients.TableName = _cTableName

            ' Only rows whose SendEmail value is 1 or -1 are selected. Test mode appends an ID
            ' filter, so IDColumn "ID" with RowID 7 gives "SendEmail IN (1, -1)  AND ID = 7".
            FilterRange = _cColumnVersenden & " IN (1, -1) "
            If TestEmail Then FilterRange &= " AND % = ".Replace("%", _IDColumn) & _RowID.ToString

            DrvList.Table = _Recipients
            DrvList.RowFilter = FilterRange

            ' The loop variable is the field _drv, so every helper reads the current row through
            ' it without parameters. The helpers are only meaningful while this loop runs.
            For Each _drv In DrvList
                ' The flag is checked before each row. Once it is set, the cancel text is appended
                ' and the loop ends, leaving the remaining rows unprocessed and uncounted.
                If Not pIsSendingCancelled Then

                    Counter += 1  ' Counter-Increment

                    ' init
                    _ErrorMessageRow = Nothing
                    ' All per-row results are cleared so nothing from the previous row leaks into
                    ' this one. The helpers signal failure only by setting _ErrorMessageRow.
                    _NewSubject = Nothing
                    _NewHtmlBody = Nothing
                    _AttachedFiles = Nothing
                    _EmailHeaderProperties = Nothing

                    ' check email address
                    If Not _drv(_EmailColumn) Is System.DBNull.Value Then


                        ' now look for the attributes of this row
                        LookForPlaceholders()

                        ' look for attachments
                        If String.IsNullOrEmpty(_ErrorMessageRow) AndAlso Not _IgnoreAttachments Then LookForAttachments()

                        ' look for Email header properties
                        If String.IsNullOrEmpty(_ErrorMessageRow) Then LookForEmailHeaderProperties()

                        ' A row is sent only if placeholders, attachments and header properties
                        ' all left _ErrorMessageRow empty. Each later check is skipped as soon as
                        ' an earlier one fails.
                        If String.IsNullOrEmpty(_ErrorMessageRow) Then

                            ' With TestRun set, the copy and send below are skipped, but the row
                            ' still counts as sent if it passed all checks.
                            If Not _TestRun Then
                                ' copy sent e-mail including attachments
                                olItem = CType(_olMail.Copy, Outlook.MailItem)

                                ' Normal sending takes To, and optionally Cc and Bcc, from the
                                ' row. The copy otherwise keeps the CC and BCC the template had.
                                If Not TestEmail Then
                                    'Receiver From Datasource
                                    olItem.To = _drv(_EmailColumn).ToString
                                    ' Cc is set only when WithCc is on and the row value is not
                                    ' DBNull. An empty or missing value therefore leaves the
                                    ' copied template CC in place.
                                    If _WithCc AndAlso Not (_drv("Cc") Is System.DBNull.Value) Then
                                        olItem.CC = _drv("Cc").ToString
                                    End If
                                    If _WithBcc AndAlso Not (_drv("Bcc") Is System.DBNull.Value) Then
                                        olItem.BCC = _drv("Bcc").ToString
                                    End If
                                    ' The subject with placeholders replaced, produced by
                                    ' LookForPlaceholders for this row.
                                    olItem.Subject = _NewSubject
                                Else
                                    'Receiver With Own EMail-Address
                                    olItem.To = EmailAddress
                                    ' In test mode, Cc and Bcc also go to the sender when those
                                    ' columns are enabled, whatever the row holds.
                                    If _WithCc Then olItem.CC = EmailAddress
                                    If _WithBcc Then olItem.BCC = EmailAddress

                                    ' The test subject shows which row it stands for, for example
                                    ' "<Test e-mail> <row address>: <replaced subject>".
                                    olItem.Subject = cTestEmail & _drv(_EmailColumn).ToString & _cColon & _NewSubject
                                End If

                                ' Bug #144: mit DeferredDeliveryTime
                                If _DelayAfterRecords > 0 AndAlso Counter > _DelayAfterRecords Then
                                    ' Integer division groups rows into blocks. With
                                    ' DelayAfterRecords 50 and DelayInMinutes 10: rows 1–50 go at
                                    ' once, rows 51–100 get now+10 minutes (50\50=1), and rows
                                    ' 101–150 get now+20 minutes (100\50=2).
                                    Multiplicator = CInt((Counter - 1) \ _DelayAfterRecords)
                                    olItem.DeferredDeliveryTime = DateAndTime.Now.AddMinutes(_DelayInMinutes * Multiplicator)
                                End If

                                ' Replaces the copied template body with this row's body from
                                ' GetBodytext.
                                olItem.HTMLBody = _NewHtmlBody

                                If _AttachedFiles IsNot Nothing AndAlso _AttachedFiles.Count > 0 Then
                                    For i = 0 To _AttachedFiles.Count - 1
                                        ' Paths were already confirmed to exist by
                                        ' LookForAttachments. Each file is embedded by value, so
                                        ' the mail carries its own copy of it.
                                        olItem.Attachments.Add(_AttachedFiles(i), Outlook.OlAttachmentType.olByValue, Type.Missing, Type.Missing)
                                    Next
                                End If

                                ' add email header properties (custom mail properties)
                                If _EmailHeaderProperties IsNot Nothing AndAlso _EmailHeaderProperties.Count > 0 Then
                                    ' One PropertyAccessor serves all headers. Each property name
                                    ' is the prefix plus the column name, and empty values are
                                    ' skipped.
                                    olBase = olItem.PropertyAccessor
                                    For Each header As EmailHeaderPropertyModel In _EmailHeaderProperties
                                        If Not String.IsNullOrEmpty(header.PropertyValue) Then

                                            eProperty = _cCustomPropertyPrefix & header.PropertyName
                                            olBase.SetProperty(eProperty, header.PropertyValue)
                                        End If
                                    Next
                                End If

                                ' Failures from SaveAs or Send are caught here. They fail only
                                ' this row and do not stop the loop.
                                Try
                                    If Not TestEmail Then
                                        ' True removes the item after submit, so no copy is kept;
                                        ' CopyInSendObjects True therefore keeps one.
                                        olItem.DeleteAfterSubmit = Not _CopyInSendObjects
                                    Else
                                        olItem.DeleteAfterSubmit = True
                                    End If
                                    ' The HTML file is written before Send, from the same item
                                    ' that is then sent.
                                    If TestEmail AndAlso Not String.IsNullOrEmpty(Me.FilenameTestmail) Then
                                        olItem.SaveAs(Me.FilenameTestmail, Outlook.OlSaveAsType.olHTML)
                                        _IsHtmlFileNew = True
                                    End If
                                    olItem.Send()

                                    ' Progress is reported only for real sends. It gives the row
                                    ' address, the position Counter and the total number of rows
                                    ' in the filtered view.
                                    If Not TestEmail Then RaiseEvent ItemSend(_drv(_EmailColumn).ToString, Counter, DrvList.Count)

                                Catch ex As Exception
                                    ' A failed send becomes the row error and is counted in
                                    ' CountErrorsUnknownName as well as CountErrors below. The
                                    ' ErrorInRow and ErrorHint columns are not written for these
                                    ' rows.
                                    _ErrorMessageRow = ex.Message
                                    _CountErrorsUnknownName += 1
                                End Try


                                ' Drops the reference to the copy before the next row.
                                olItem = Nothing

                            ElseIf Not TestEmail Then

                                ' With TestRun set, progress is still reported for each valid row
                                ' although nothing was sent.
                                RaiseEvent ItemSend(_drv(_EmailColumn).ToString, Counter, DrvList.Count)

                            End If

                        Else
                            ' Wird beim Öffnen gesetzt!
                            _drv(_cColumnError) = -1
                            ' Rows that fail validation are marked in the data source: ErrorInRow
                            ' gets -1 and ErrorHint gets the row message.
                            _drv(_cColumnErrorHint) = _ErrorMessageRow
                        End If
                    Else
                        ' A DBNull address gets a fixed row message and a short hint. The
                        ' ErrorInRow column is not touched here.
                        _ErrorMessageRow = _cErrorNoEmailAddress
                        _drv(_cColumnErrorHint) = _cErrorMissingEmailAddress
                    End If

                    ' Every processed row ends up counted exactly once, either as sent or as an
                    ' error.
                    If String.IsNullOrEmpty(_ErrorMessageRow) Then
                        _CountSendMails += 1
                    Else
                        If Not TestEmail Then

                            ' The ID value plus one is reported, so ID 0 appears as row 1. CInt
                            ' throws if the ID is not numeric, which ends the whole run through
                            ' the outer Catch.
                            RowNumber = CInt(_drv(_IDColumn)) + 1
                            _ErrorMessage &= Environment.NewLine & _
                                             cError & RowNumber.ToString & cInDatasource & _cComma & _
                                             cEmailaddress & _drv(_EmailColumn).ToString & _cComma & _
                                             _ErrorMessageRow

                        ElseIf clsFunctions.IsValidEMailAddress(EmailAddress) Then ' this is for testing
                            ' In test mode the message is replaced rather than appended, and only
                            ' when the sender address is valid.
                            _ErrorMessage = cErrorMessage & _ErrorMessageRow
                        End If
                        _CountErrors += 1
                    End If

                Else
                    ' Aborted by user
                    _ErrorMessage &= Environment.NewLine & _cCancelledByUser
                    ' Leaves the loop at once; rows after the cancelled one are neither processed
                    ' nor counted.
                    Exit For
                End If

            Next

        Catch ex As Exception
            ' Replaces every message collected so far with the exception text followed by "
            ' Error-Code: " and the HResult.
            _ErrorMessage = ex.Message & cErrPre & ex.HResult

            ' Lets the caller see, through ErrorMailHasChanged, that the template item was moved
            ' or deleted.
            If ex.HResult = cErrIllegalProperty Then _ErrorMailHasChanged = True

        End Try
    End Sub

    ''' <summary>
    ''' Sending Testmail to E-Mail Address of the Sender - not used with Option Strict from 2024-09-03
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SendTestMail()
    End Sub
    ''' <summary>
    ''' Process the email with its attributes - Start
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LookForPlaceholders()

        'look for the placeholders in Subject and Text
        Try
            ' first make new subject
            If _PlaceholderSubject IsNot Nothing Then
                ' Subject and body are always taken from the unchanged template, so each row
                ' starts from the original placeholder text.
                _NewSubject = GetSubject(_olMail.Subject)
            Else
                _NewSubject = _olMail.Subject
            End If

            ' then make the body
            If _PlaceholderText IsNot Nothing Then
                _NewHtmlBody = GetBodytext(_olMail.HTMLBody)
            Else
                _NewHtmlBody = _olMail.HTMLBody
            End If

        Catch ex As Exception
            ' Any exception, for example a placeholder column that is missing from the row,
            ' becomes this row's error.
            _ErrorMessageRow = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Process the placeholder in the subject of the email
    ''' </summary>
    ''' <param name="Subject">Subject of the Email</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSubject(ByVal Subject As String) As String

        ' The new instance is replaced by the first collection entry; it only gives Ph a starting
        ' value.
        Dim Ph As New clsPlaceholder
        Const cEuro As String = _cFormatEuro

        ' Replace placeholder in strComposedText
        GetSubject = Subject
        ' Bln becomes False on a mandatory or missing placeholder, and the loop then stops at
        ' once. Only the first such problem is reported.
        Dim ValueEmail As String, Bln As Boolean = True
        For i As Integer = 0 To _PlaceholderSubject.Count - 1
            ValueEmail = Nothing
            Ph = _PlaceholderSubject(i)


            ' A placeholder not flagged as OK is reported as missing from the data source and ends
            ' the loop.
            If Ph.IsPlaceholderOk Then
                ' The blank test uses ToString, so DBNull and empty strings are both treated as
                ' blank.
                If Not String.IsNullOrEmpty(_drv(Ph.PlaceholderName).ToString) Then
                    'Hier wird getestet ob es ein Datum oder eine Zahl ist.
                    If TypeOf _drv(Ph.PlaceholderName) Is DateTime Then
                        ' The DateTime value is converted to text and checked with IsDate before
                        ' clsFunctions.CheckExcelDateValue formats it. On failure the error is
                        ' set, but the loop continues because Bln stays True.
                        If IsDate(_drv(Ph.PlaceholderName).ToString) Then
                            ValueEmail = clsFunctions.CheckExcelDateValue(_drv(Ph.PlaceholderName).ToString)
                        Else
                            _ErrorMessageRow = _cErrorPlaceHolderNoDate.Replace("%", Ph.PlaceholderName)
                        End If
                    ElseIf TypeOf _drv(Ph.PlaceholderName) Is Decimal Then
                        ' Decimal values get currency formatting from the current culture.
                        ValueEmail = (CType(_drv(Ph.PlaceholderName), Decimal)).ToString(cEuro)
                    ElseIf TypeOf _drv(Ph.PlaceholderName) Is Boolean Then 'Hier wird geprüft ob es ein Boolean ist
                        ' Boolean values reach the helper in their ToString form, "True" or
                        ' "False".
                        ValueEmail = clsFunctions.CheckExcelBooleanValue(_drv(Ph.PlaceholderName).ToString)
                    Else 'sonst Text
                        ValueEmail = _drv(Ph.PlaceholderName).ToString
                    End If

                    ' String.Replace is case-sensitive and replaces every occurrence, so
                    ' "%%Name%%" is filled but "%%name%%" is left as it is.
                    GetSubject = GetSubject.Replace("%%" & Ph.PlaceholderName & "%%", ValueEmail)

                ElseIf Ph.IsMandatory Then
                    ' A blank mandatory value fails the row and stops the loop.
                    Bln = False
                    _ErrorMessageRow = _cErrorPlaceHolderBlank.Replace("%", Ph.PlaceholderName)

                Else
                    ' For a blank optional value no replacement is made in the subject.
                    ValueEmail = Nothing

                End If

            Else
                Bln = False
                _ErrorMessageRow = _cErrorPlaceHolderNotInDatasource.Replace("%", Ph.PlaceholderName)
            End If
            If Not Bln Then Exit For

        Next

    End Function

    ''' <summary>
    ''' Process the placeholder in the body of the email
    ''' </summary>
    ''' <param name="Body">Body of the Email</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function GetBodytext(ByVal Body As String) As String

        Dim Ph As New clsPlaceholder
        Dim Number As Integer
        Dim Link As clsLink

        Const cEuro As String = _cFormatEuro

        ' Replace placeholder in strComposedText
        GetBodytext = Body
        ' Bln is reset for each placeholder here, so only the failures in this loop iteration
        ' decide whether replacement and exit happen.
        Dim ValueEmail As String = Nothing, Bln As Boolean
        For i As Integer = 0 To _PlaceholderText.Count - 1
            Bln = True
            ValueEmail = Nothing
            Ph = _PlaceholderText(i)


            If Ph.IsPlaceholderOk Then
                'Hier prüfe ich ob der Platzhalter ein Link ist....
                If Ph.PlaceholderName.StartsWith("Link", StringComparison.CurrentCultureIgnoreCase) Then
                    Number = clsFunctions.GetLinkNumber(Ph.PlaceholderName)
                    If Number > 0 Then
                        ' The number is looked up among the body links set through LinksText.
                        Link = GetCurrentLink(Number)
                        If Link IsNot Nothing Then
                            ' Hyperlink links become an <a href="…"> tag; all other link types
                            ' become a mailto link.
                            If Link.LinkType = clsLink.enLinkType.Hyperlink Then
                                ' The link builders report problems only through _ErrorMessageRow
                                ' and leave Bln True. The returned HTML is still inserted and the
                                ' loop goes on, and Send then rejects the row because the error is
                                ' set.
                                ValueEmail = GetCompleteHyperlink(Link)
                            Else
                                ValueEmail = GetCompleteMailToLink(Link)
                            End If

                        Else
                            Bln = False
                            _ErrorMessageRow = _cPlaceholderNoLinkInfo.Replace("%", Ph.PlaceholderName)
                        End If
                    Else
                        Bln = False
                        _ErrorMessageRow = _cPlaceholderNoLinkNumber.Replace("%", Ph.PlaceholderName)
                    End If

                Else
                    'Der Platzhalter ist kein Link

                    If Not String.IsNullOrEmpty(_drv(Ph.PlaceholderName).ToString) Then

                        'Hier wird getestet ob es ein Datum oder eine Zahl ist.
                        If TypeOf _drv(Ph.PlaceholderName) Is DateTime Then
                            If IsDate(_drv(Ph.PlaceholderName).ToString) Then
                                ValueEmail = clsFunctions.CheckExcelDateValue(_drv(Ph.PlaceholderName).ToString)
                            Else
                                _ErrorMessageRow = _cErrorPlaceHolderNoDate.Replace("%", Ph.PlaceholderName)
                            End If
                        ElseIf TypeOf _drv(Ph.PlaceholderName) Is Decimal Then
                            ValueEmail = (CType(_drv(Ph.PlaceholderName), Decimal)).ToString(cEuro)
                        ElseIf TypeOf _drv(Ph.PlaceholderName) Is Boolean Then 'Hier wird geprüft ob es ein Boolean ist
                            ValueEmail = clsFunctions.CheckExcelBooleanValue(_drv(Ph.PlaceholderName).ToString)
                        Else 'sonst Text
                            ValueEmail = _drv(Ph.PlaceholderName).ToString
                        End If

                    ElseIf Ph.IsMandatory Then
                        Bln = False
                        _ErrorMessageRow = _cErrorPlaceHolderBlank.Replace("%", Ph.PlaceholderName)

                    Else
                        ValueEmail = Nothing

                    End If
                End If

                ' When Bln is True and the value is Nothing, String.Replace removes the marker
                ' from the body. A blank optional placeholder therefore vanishes instead of
                ' staying as %%Name%%.
                If Bln Then GetBodytext = GetBodytext.Replace("%%" & Ph.PlaceholderName & "%%", ValueEmail)
            Else
                ' A placeholder not flagged as OK ends the loop with a not-in-datasource error.
                Bln = False
                _ErrorMessageRow = _cErrorPlaceHolderNotInDatasource.Replace("%", Ph.PlaceholderName)
            End If
            If Not Bln Then Exit For

        Next

    End Function

    ''' <summary>
    ''' Get the "wanted" Link (information) of all links
    ''' </summary>
    ''' <param name="LinkNumber">The actual LinkNumber of LinkText</param>
    ''' <returns>Link</returns>
    ''' <remarks></remarks>
    Private Function GetCurrentLink(ByVal LinkNumber As Integer) As clsLink

        ' The function name serves as the loop variable; Exit Function returns the first link
        ' whose LinkNumber matches, Nothing when none does.
        GetCurrentLink = Nothing
        For Each GetCurrentLink In _LinksText
            If GetCurrentLink.LinkNumber = LinkNumber Then Exit Function
        Next
        GetCurrentLink = Nothing

    End Function

    ''' <summary>
    ''' Generate the mailto-hyperlink
    ''' </summary>
    ''' <param name="Link">Link with Email Addresses</param>
    ''' <returns>mailto-hyperlink</returns>
    ''' <remarks></remarks>
    Private Function GetCompleteMailToLink(ByRef Link As clsLink) As String

        ' get the link from all links in subject or text
        Dim LinkText As New StringBuilder
        ' Tracks whether "cc=" was written, which decides if "&amp;" must separate it from
        ' "subject=".
        Dim IsCcWritten As Boolean = False

        Try
            With LinkText
                ' compose the link's hyperlink
                .Append(_cHrefMailTo)
                ' The To column must be non-empty, and every semicolon-separated address in it
                ' must pass AreEmailAddressesOK.
                If Not String.IsNullOrEmpty(_drv(Link.ColumnNameTo).ToString) Then

                    ' check if receiver addresses are ok
                    If AreEmailAddressesOK(_drv(Link.ColumnNameTo).ToString) Then
                        .Append(_drv(Link.ColumnNameTo).ToString)
                    Else
                        ' wrong email address error
                        _ErrorMessageRow = _cSpalte & Strings.Space(1) & Link.ColumnNameTo & _cColon & _cErrorNoValidEmailAddress
                    End If
                Else
                    ' empty email address error
                    _ErrorMessageRow = _cSpalte & Strings.Space(1) & Link.ColumnNameTo & _cColon & _cErrorNoEmailAddress
                End If

                ' Example with To value <to>, Cc value <cc>, subject "Hi %%Name%%" where Name is
                ' "Eva", and text "Write": the result is <a
                ' href="mailto:<to>?cc=<cc>&amp;subject=Hi Eva">Write</a>.
                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    ' here we assume, the cc address field exists
                    .Append(_cQuestionmark)  ' following questionmark
                    If Not String.IsNullOrEmpty(Link.ColumnNameCc) Then
                        ' A DBNull Cc turns into "", which Split makes into one empty element that
                        ' AreEmailAddressesOK accepts. The DBNull test below then skips writing
                        ' cc=.
                        If AreEmailAddressesOK(_drv(Link.ColumnNameCc).ToString) Then
                            If Not _drv(Link.ColumnNameCc) Is System.DBNull.Value Then
                                IsCcWritten = True
                                .Append(_cCc)
                                .Append(_drv(Link.ColumnNameCc).ToString)
                            End If
                        Else
                            ' wrong email address error
                            _ErrorMessageRow = _cSpalte & Strings.Space(1) & Link.ColumnNameCc & _cColon & _cErrorNoValidEmailAddress
                        End If
                    End If

                End If

                If String.IsNullOrEmpty(_ErrorMessageRow) Then

                    If IsCcWritten Then .Append(_cAmp)
                    .Append(_cSubject)
                    ' The subject column's text may contain its own %%Column%% placeholders, which
                    ' CheckForPlaceholders fills from the same row.
                    .Append(CheckForPlaceholders(_drv(Link.ColumnNameSubject).ToString, Link.ColumnNameSubject))
                End If

                ' The closing quote and ">" are always appended, so on an error the returned
                ' fragment is incomplete. The row error then prevents sending.
                .Append(_cEndTagHref)

                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    ' A DBNull link text fails the row; an empty string passes and yields an empty
                    ' link.
                    If Not _drv(Link.ColumnNameText) Is System.DBNull.Value Then
                        .Append(CheckForPlaceholders(_drv(Link.ColumnNameText).ToString, Link.ColumnNameText))
                    Else
                        ' empty link text error
                        _ErrorMessageRow = _cSpalte & Strings.Space(1) & Link.ColumnNameText & _cColon & _cErrorMissingLinkText
                    End If
                End If

                ' The closing tag is appended even after an error, because the row error already
                ' keeps the mail from being sent.
                .Append(_cEndTagLink)

            End With
        Catch ex As Exception
            ' Exceptions such as a configured column name missing from the table become the row
            ' error.
            _ErrorMessageRow = ex.Message
        End Try

        ' Returns whatever was built, even after an error. Callers rely on _ErrorMessageRow, not
        ' on this string, to decide success.
        Return LinkText.ToString

    End Function

    ''' <summary>
    ''' Generate a html-hyperlink in the text of the email
    ''' </summary>
    ''' <param name="Link">Link with Hyperlink and text</param>
    ''' <returns>html-hyperlink</returns>
    ''' <remarks></remarks>
    Private Function GetCompleteHyperlink(ByRef Link As clsLink) As String

        ' get the link from all links in subject or text
        Dim LinkText As New StringBuilder

        Try
            With LinkText
                ' compose the link's hyperlink
                .Append(_cHrefAddress)
                ' The address column must be non-empty. IsHyperlinkValid accepts every value, so
                ' any non-empty text is used as the href.
                If Not String.IsNullOrEmpty(_drv(Link.ColumnNameAddress).ToString) Then
                    ' check if the hyperlink is valid
                    If IsHyperlinkValid(_drv(Link.ColumnNameAddress).ToString) Then
                        .Append(_drv(Link.ColumnNameAddress).ToString)
                        ' The href is closed only after a valid address. On an error the fragment
                        ' stays open and the row error set here blocks sending.
                        .Append(_cEndTagHref)
                    Else
                        ' wrong email address error
                        _ErrorMessageRow = _cSpalte & Strings.Space(1) & Link.ColumnNameAddress & _cColon & _cErrorNoValidHyperlink
                    End If
                Else
                    ' empty email address error
                    _ErrorMessageRow = _cSpalte & Strings.Space(1) & Link.ColumnNameAddress & _cColon & _cErrorNoHyperlink
                End If

                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    ' A DBNull link text becomes "", so the hyperlink is built with empty text and
                    ' no error.
                    .Append(CheckForPlaceholders(_drv(Link.ColumnNameText).ToString, Link.ColumnNameText))
                    .Append(_cEndTagLink)
                End If

            End With
        Catch ex As Exception
            _ErrorMessageRow = ex.Message
        End Try

        Return LinkText.ToString

    End Function

    ''' <summary>
    ''' Check for placeholders in links
    ''' </summary>
    ''' <param name="Expression">Expression with placeholders</param>
    ''' <param name="ColumnName">Column name</param>
    ''' <returns>Expression without placeholders</returns>
    ''' <remarks></remarks>
    Private Function CheckForPlaceholders(ByVal Expression As String, ByVal ColumnName As String) As String

        Dim Value As String
        Dim Pattern As String
        ' Builds the pattern "%%\w+%%", which matches a %% marker around letters, digits or
        ' underscores only. A name containing a space or hyphen is not recognised.
        Pattern = _cPercent & _cPercent & _cRegExCharacter & _cPercent & _cPercent
        Dim Regex As New Regex(Pattern)
        Dim Match As Match
        Dim IsOk As Boolean = True

        CheckForPlaceholders = Expression
        ' A space is put in front and scanning starts at index 1, so matching covers the
        ' expression from its first character.
        For Each Match In Regex.Matches(Space(1) & Expression, 1)
            ' Removes the %% markers to get the column name, for example "%%City%%" gives "City".
            Value = Match.ToString.Replace(_cPercent & _cPercent, String.Empty)
            If ColumnExists(Value) Then
                If Not String.IsNullOrEmpty(_drv(Value).ToString) Then
                    ' Replace changes every occurrence of the marker at once, so a repeated
                    ' placeholder is filled on its first match.
                    CheckForPlaceholders = CheckForPlaceholders.Replace(_cPercent & _cPercent & Value & _cPercent & _cPercent, _drv(Value).ToString)
                Else
                    ' An empty value fails the row; the first failing placeholder ends the loop
                    ' and names the column whose text contained it.
                    IsOk = False
                    _ErrorMessageRow = _cSpalte & Strings.Space(1) & ColumnName & _cColon & _cErrorPlaceHolderBlank.Replace("%", Value)
                End If
            Else
                IsOk = False
                _ErrorMessageRow = _cSpalte & Strings.Space(1) & ColumnName & _cColon & _cErrorPlaceHolderNotInDatasource.Replace("%", Value)
            End If
            If Not IsOk Then Exit For
        Next

    End Function

    ''' <summary>
    ''' Checks if a column exists in the datatable or not
    ''' </summary>
    ''' <param name="ColumnName">Name of the Column</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Function ColumnExists(ByVal ColumnName As String) As Boolean

        ' Column names are compared without regard to letter case. If no column matches, the
        ' Boolean result keeps its default False.
        For Each Column As DataColumn In _drv.Row.Table.Columns
            If String.Compare(Column.ColumnName, ColumnName, True) = 0 Then
                ColumnExists = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Checks if all e-mail addresses are ok
    ''' </summary>
    ''' <param name="Addresses">E-Mail address</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Function AreEmailAddressesOK(ByVal Addresses As String) As Boolean
        ' Example: "x;y;" splits into "x", "y" and "", and the trailing empty element is accepted.
        ' "x;;y" fails at the empty middle element. Parts are not trimmed, so a space after a
        ' semicolon reaches IsValidEMailAddress.
        Dim TempArray() As String
        AreEmailAddressesOK = True
        ' first check the syntax of the address
        TempArray = Addresses.Split(_cSemicolon)
        If TempArray.Length > 0 Then
            For i As Integer = TempArray.GetLowerBound(0) To TempArray.GetUpperBound(0)
                If TempArray(i).Length > 0 Then

                    AreEmailAddressesOK = clsFunctions.IsValidEMailAddress(TempArray(i))
                Else

                    ' empty array is OK due to ending semicolon
                    If i + 1 < TempArray.Length Then AreEmailAddressesOK = False

                End If
                ' The first invalid part ends the check with False.
                If Not AreEmailAddressesOK Then Exit For
            Next
        End If
    End Function

    ''' <summary>
    ''' Check if a hyperlink is valid
    ''' </summary>
    ''' <param name="Address">Hyperlink</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Function IsHyperlinkValid(ByVal Address As String) As Boolean

        ' nothing to do so far
        Return True

    End Function

    ''' <summary>
    ''' Prüfung des Attachments
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LookForAttachments()

        Dim _Attachment As New clsAttachment
        Dim i As Integer

        Dim AttachmentName As String
        Try
            ' No configured attachment columns means _AttachedFiles stays Nothing and Send adds no
            ' files.
            If _Attachments.Count > 0 Then
                _AttachedFiles = New List(Of String)
                ' Every configured column is read for each row. An empty value just means no file
                ' for that column, not an error.
                For i = 0 To _Attachments.Count - 1
                    _Attachment = _Attachments(i)
                    AttachmentName = _drv(_Attachment.ColumnNameAttachment).ToString
                    If Not String.IsNullOrEmpty(AttachmentName) Then
                        ' A missing file sets the row error, but the loop goes on. The message
                        ' from the last missing file is the one kept, and existing files are still
                        ' collected.
                        If clsFunctions.FileExists(AttachmentName) Then
                            _AttachedFiles.Add(AttachmentName)
                        Else
                            _ErrorMessageRow = _cSpalte & Strings.Space(1) & _Attachment.ColumnNameAttachment & _cColon & _cErrorAttachment.Replace("%", AttachmentName)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ' Exceptions, for example when the attachment column is absent or Attachments is
            ' Nothing, become the row error.
            _ErrorMessageRow = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Look for Eemail header properties
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LookForEmailHeaderProperties()
        Dim eValue As String
        Dim eDate As Date
        Try
            ' With no columns configured, _EmailHeaderProperties stays Nothing as Send reset it,
            ' and no custom properties are set.
            If _EmailHeaderPropertyColumns IsNot Nothing AndAlso _EmailHeaderPropertyColumns.Count > 0 Then
                _EmailHeaderProperties = New List(Of EmailHeaderPropertyModel)
                For Each eColumn As String In _EmailHeaderPropertyColumns
                    ' A column name not present in the row throws, and the exception text becomes
                    ' the row error.
                    eValue = _drv(eColumn).ToString
                    If Not String.IsNullOrEmpty(eValue) Then

                        ' bei Datum nur Datum und nicht Uhrzeit 
                        If Date.TryParse(eValue, eDate) Then eValue = eDate.ToShortDateString
                        ' Every colon in the value is replaced by a space, so "Ref: A1" is stored
                        ' as "Ref  A1".
                        _EmailHeaderProperties.Add(New EmailHeaderPropertyModel With {
                                                   .PropertyName = eColumn,
                                                   .PropertyValue = eValue.Replace(":", _cBlank)})
                    End If
                Next
            End If

        Catch ex As Exception
            _ErrorMessageRow = ex.Message
        End Try
    End Sub

#End Region ' Public Methods
End Class

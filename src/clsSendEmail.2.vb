' Sends one personalized copy of an Outlook mail item for each row of a recipient DataTable that
' is flagged for sending. Send walks a filtered DataView and exposes the current row through the
' _drv field. LookForPlaceholders then builds that row's subject and HTML body by replacing
' %%Name%% tokens, using GetSubject and GetBodytext, and for link tokens GetCompleteHyperlink or
' GetCompleteMailToLink with CheckForPlaceholders. LookForAttachments then collects file paths
' from the attachment columns. The helpers report problems only by writing _ErrorMessageRow, which
' Send clears before each row and checks afterwards to decide between sending the row and counting
' an error.
Imports VB=Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Nothing resets the counters or the collected error text, so calling Send again on the same
''' instance adds to the earlier totals.
''' </summary>
Public Class clsSendEmail
#Region "Member"
    ''' <summary>
    ''' Event tritt ein, wenn ein Objekt verschickt wurde
    ''' </summary>
    ''' <param name="EmailAddress">Email-Adresse</param>
    ''' <param name="Counter">Laufender Zähler</param>
    ''' <param name="Count">Anzahl der zu verschickenden Objekte</param>
    ''' <remarks></remarks>
    Public Event ItemSend(ByVal EmailAddress As String, ByVal Counter As Integer, ByVal Count As Integer)

    ''' <summary>
    ''' Zeile in Datentabelle
    ''' </summary>
    ''' <remarks></remarks>
    Private _drv As DataRowView

    ''' <summary>
    ''' Fehler, der bei der Validierung der Text-Kombination aufgetreten ist
    ''' </summary>
    ''' <remarks></remarks>
    Private _ErrorMessageRow As String

    ''' <summary>
    ''' Neuer Betreff-Text
    ''' </summary>
    ''' <remarks></remarks>
    Private _NewSubject As String

    ''' <summary>
    ''' Neuer Text
    ''' </summary>
    ''' <remarks></remarks>
    Private _NewHtmlBody As String

    ''' <summary>
    ''' Liste der anzuhängenden Dateien
    ''' </summary>
    ''' <remarks></remarks>
    Private _AttachedFiles As List(Of String)

#Region "Konstanten"
    Private Const _cBlank As String = " "

    ''' <summary>
    ''' Spalten für Statusmeldung
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _cColumnVersenden As String = "SendEmail"
    ''' <summary>
    ''' Send renames the recipient table to this before building the view, so a row filter or a
    ''' caller that looks up the table by name sees this name.
    ''' </summary>
    Private Const _cTableName As String = "Recipients"
    ''' <summary>
    ''' Opening of the mailto anchor built by GetCompleteMailToLink; the address, a "?" and the cc=
    ''' and subject= query parts follow it.
    ''' </summary>
    Private Const _cHrefMailTo As String = "<a href=""mailto:"
    ''' <summary>
    ''' Opening of a plain hyperlink anchor; GetCompleteHyperlink appends the address from the row
    ''' right after it.
    ''' </summary>
    Private Const _cHrefAddress As String = "<a href="""
    Private Const _cSubject As String = "subject="
    ''' <summary>
    ''' Separator between query parameters in the mailto link, written as an HTML entity because the
    ''' whole query sits inside the href attribute.
    ''' </summary>
    Private Const _cAmp As String = "&amp;"
    Private Const _cCc As String = "cc="

    ''' <summary>
    ''' Closes the href attribute and the opening tag, so the link text can follow it.
    ''' </summary>
    Private Const _cEndTagHref As String = """>"
    Private Const _cEndTagLink As String = "</a>"

    ''' <summary>
    ''' Word characters only, so CheckForPlaceholders matches tokens like %%Street_1%% but not
    ''' %%Street 1%% or %%Straße-Nr%%.
    ''' </summary>
    Private Const _cRegExCharacter As String = "\w+"
    Private Const _cColon As String = ": "
    Private Const _cComma As String = ", "
    Private Const _cDot As String = "."
    ''' <summary>
    ''' Separates several addresses within one cell; AreEmailAddressesOK splits on it before
    ''' checking each address.
    ''' </summary>
    Private Const _cSemicolon As Char = ";"c
    Private Const _cQuestionmark As String = "?"
    ''' <summary>
    ''' Placeholders in subject and body are written with two of these on each side, as in
    ''' %%Firstname%%; the resource messages use a single one as the slot for a name.
    ''' </summary>
    Private Const _cPercent As String = "%"

    ''' <summary>
    ''' Message texts are read from the resources once per instance; the ones later passed to
    ''' Replace contain a % that receives the placeholder, column or file name.
    ''' </summary>
    Private _cErrorNoEmailAddress As String = My.Resources.clsSendEmailStrings.ErrorNoEmailAddress
    Private _cErrorNoHyperlink As String = My.Resources.clsSendEmailStrings.ErrorNoHyperlink
    Private _cErrorNoValidEmailAddress As String = My.Resources.clsSendEmailStrings.ErrorNoValidEmailAddress
    Private _cErrorNoValidHyperlink As String = My.Resources.clsSendEmailStrings.ErrorNoValidHyperlink
    Private _cErrorPlaceHolderNotInDatasource As String = My.Resources.clsSendEmailStrings.ErrorPlaceHolderNotInDatasource
    Private _cErrorPlaceHolderBlank As String = My.Resources.clsSendEmailStrings.ErrorPlaceHolderBlank
    Private _cPlaceholderNoLinkNumber As String = My.Resources.clsSendEmailStrings.PlaceholderNoLinkNumber
    Private _cPlaceholderNoLinkText As String = My.Resources.clsSendEmailStrings.PlaceholderNoLinkText
    Private _cPlaceholderNoLinkInfo As String = My.Resources.clsSendEmailStrings.PlaceholderNoLinkInfo
    Private _cErrorPlaceHolderNoDate As String = My.Resources.clsSendEmailStrings.ErrorPlaceHolderNoDate
    Private _cErrorAttachment As String = My.Resources.clsSendEmailStrings.ErrorAttachment

    ''' <summary>
    ''' Label that starts link and attachment errors, which take the form "&lt;label&gt;
    ''' &lt;column&gt;: &lt;message&gt;".
    ''' </summary>
    Private _cSpalte As String = My.Resources.clsSendEmailStrings.Row
    ''' <summary>
    ''' Standard .NET currency format of the current culture, applied to Decimal cells in GetSubject
    ''' and GetBodytext.
    ''' </summary>
    Private Const _cFormatEuro As String = "c"

    Private _cCancelledByUser As String = My.Resources.clsSendEmailStrings.AbortByUser
#End Region
    ''' <summary>
    ''' Zähler für erfolgreich verschickte E-Mails
    ''' </summary>
    ''' <remarks></remarks>
    Private _CountSendMails As Integer

    ''' <summary>
    ''' Zähler für Fehlermeldungen
    ''' </summary>
    ''' <remarks></remarks>
    Private _CountErrors As Integer

    ''' <summary>
    ''' Fehlermeldung
    ''' </summary>
    ''' <remarks></remarks>
    Private _ErrorMessage As String


    ''' <summary>
    ''' Mailitem
    ''' </summary>
    ''' <remarks></remarks>
    Private _olMail As MailItem

    ''' <summary>
    ''' Name der Spalte mit E-Mail-Addresse
    ''' </summary>
    ''' <remarks></remarks>
    Private _EmailColumn As String

    ''' <summary>
    ''' Spalte, in der die ID geführt wird
    ''' </summary>
    ''' <remarks></remarks>
    Private _IDColumn As String

    ''' <summary>
    ''' Versende Email auch mit Cc?
    ''' </summary>
    ''' <remarks></remarks>
    Private _WithCc As Boolean

    ''' <summary>
    ''' Versende Email auch mit Bcc?
    ''' </summary>
    ''' <remarks></remarks>
    Private _WithBcc As Boolean

    ''' <summary>
    ''' Zeilen-ID
    ''' </summary>
    ''' <remarks></remarks>
    Private _RowID As Integer

    ''' <summary>
    ''' Tabelle mit Empfängerinfos
    ''' </summary>
    ''' <remarks></remarks>
    Private _Recipients As DataTable

    ''' <summary>
    ''' Liste mit Links
    ''' </summary>
    ''' <remarks></remarks>
    Private _LinksSubject As clsLinks

    ''' <summary>
    ''' Liste mit Links
    ''' </summary>
    ''' <remarks></remarks>
    Private _LinksText As clsLinks

    ''' <summary>
    ''' Liste mit Platzhaltern
    ''' </summary>
    ''' <remarks></remarks>
    Private _PlaceholderSubject As clsPlaceholders

    ''' <summary>
    ''' Liste mit Platzhaltern
    ''' </summary>
    ''' <remarks></remarks>
    Private _PlaceholderText As clsPlaceholders

    ''' <summary>
    ''' Liste der anzuhängenden Dateien
    ''' </summary>
    ''' <remarks></remarks>
    Private _Attachments As clsAttachments

    ''' <summary>
    ''' Nur Test, keine Mail wird verschickt
    ''' </summary>
    ''' <remarks></remarks>
    Private _TestRun As Boolean

    ''' <summary>
    ''' Kopie des Mailitems wird in Versandobjekte abgelegt
    ''' </summary>
    ''' <remarks></remarks>
    Private _CopyInSendObjects As Boolean

    ''' <summary>
    ''' Dateiname des Testmails
    ''' </summary>
    ''' <remarks></remarks>
    Private _FilenameTestmail As String

    ''' <summary>
    ''' Pause nach x Datensätzen
    ''' </summary>
    ''' <remarks></remarks>
    Private _DelayAfterRecords As Integer

    ''' <summary>
    ''' Pause in Minuten
    ''' </summary>
    ''' <remarks></remarks>
    Private _DelayInMinutes As Integer
#End Region
#Region "Properties"
    ''' <summary>
    ''' Anzahl erfolgreich verschickter Mails
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property CountSendmails() As Integer
        Get
            Return _CountSendMails
        End Get
    End Property

    ''' <summary>
    ''' Anzahl der aufgetretenen Fehler
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property CountErrors() As Integer
        Get
            Return _CountErrors
        End Get
    End Property

    ''' <summary>
    ''' Gibt die aufgetreten Fehler zurück
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' E-Mail-Objekt, das verschickt werden soll
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property olMail() As MailItem
        Set(ByVal value As MailItem)
            ' The template is never sent itself; Send sends a copy of it for each row, and
            ' LookForPlaceholders reads its Subject and HTMLBody as the source text for every row.
            _olMail = value
        End Set
    End Property

    ''' <summary>
    ''' Spalte mit E-Mail Adresse
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EmailColumn() As String
        Set(ByVal value As String)
            ' A row whose cell here is DBNull fails with the no-address error; otherwise the value
            ' becomes the To of the copy and appears in error lines and in ItemSend.
            _EmailColumn = value
        End Set
        Get
            Return _EmailColumn
        End Get
    End Property

    ''' <summary>
    ''' Spalte, in der die ID des jeweiligen Datensatzes hinterlegt wird
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IDcolumn() As String
        Set(ByVal value As String)
            ' In a test send, the row filter matches this column against RowID. In a normal send,
            ' each failed row reports this column's value plus one, so the column must convert
            ' with CInt.
            _IDColumn = value
        End Set
        Get
            Return _IDColumn
        End Get
    End Property

    ''' <summary>
    ''' Bei Wahr erfolgt auch der Versand im Cc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WithCc() As Boolean
        Set(ByVal value As Boolean)
            ' When True, a normal send reads a column literally named "Cc", so the recipient table
            ' must contain it; in a test send the test address is used instead.
            _WithCc = value
        End Set
        Get
            Return _WithCc
        End Get
    End Property

    ''' <summary>
    ''' Bei Wahr erfolgt auch der Versand im Bcc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WithBcc() As Boolean
        Set(ByVal value As Boolean)
            ' When True, a normal send reads a column literally named "Bcc", so the recipient
            ' table must contain it; in a test send the test address is used instead.
            _WithBcc = value
        End Set
        Get
            Return _WithBcc
        End Get
    End Property

    ''' <summary>
    ''' ID der Zeile, die verschickt werden soll
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RowID() As Integer
        Set(ByVal value As Integer)
            ' Only read when Send is called with TestEmail, where it narrows the filter to rows
            ' whose IDcolumn equals this value.
            _RowID = value
        End Set
        Get
            Return _RowID
        End Get
    End Property

    ''' <summary>
    ''' Tabelle mit den Empfängerinfos
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Recipients() As DataTable
        Set(ByVal value As DataTable)
            ' Must contain a SendEmail column holding the send flag; Send also changes the table's
            ' TableName.
            _Recipients = value
        End Set
        Get
            Return _Recipients
        End Get
    End Property

    ''' <summary>
    ''' Liste der im Text vorkommende Links
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property LinksSubject() As clsLinks
        Set(ByVal value As clsLinks)
            _LinksSubject = value
        End Set
    End Property

    ''' <summary>
    ''' Liste der im Text vorkommende Links
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property LinksText() As clsLinks
        Set(ByVal value As clsLinks)
            ' Searched by GetCurrentLink when a body placeholder name begins with "Link"; it must
            ' be set if the body contains such placeholders.
            _LinksText = value
        End Set
    End Property

    ''' <summary>
    ''' Liste der im Text vorkommende Platzhalter
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property PlaceholderSubject() As clsPlaceholders
        Set(ByVal value As clsPlaceholders)
            ' When Nothing, the template subject is used unchanged; otherwise GetSubject replaces
            ' each listed placeholder.
            _PlaceholderSubject = value
        End Set
    End Property

    ''' <summary>
    ''' Liste der im Text vorkommende Platzhalter
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property PlaceholderText() As clsPlaceholders
        Set(ByVal value As clsPlaceholders)
            ' When Nothing, the template HTML body is used unchanged; otherwise GetBodytext
            ' replaces each listed placeholder.
            _PlaceholderText = value
        End Set
    End Property

    ''' <summary>
    ''' Liste der anzuhängenden Dateien
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Attachments() As clsAttachments
        Set(ByVal value As clsAttachments)
            ' Each entry names a column whose cell holds a file path; LookForAttachments reads its
            ' Count for every row.
            _Attachments = value
        End Set
        Get
            Return _Attachments
        End Get
    End Property

    ''' <summary>
    ''' Wird auf Wahr gesetzt, wenn das Mail nur getestet werden soll
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TestRun() As Boolean
        Set(ByVal value As Boolean)
            ' When True, rows are still checked, counted and reported through ItemSend, but no
            ' copy is created and nothing is sent.
            _TestRun = value
        End Set
        Get
            Return _TestRun
        End Get
    End Property

    ''' <summary>
    ''' Wird auf Wahr gesetzt, wenn auch Kopie des Mailitems in den Sendobjekten liegen soll
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CopyInSendObjects() As Boolean
        Set(ByVal value As Boolean)
            ' Sets DeleteAfterSubmit on normal sends, so a sent copy is kept only when this is
            ' True; test mails are never kept.
            _CopyInSendObjects = value
        End Set
        Get
            Return _CopyInSendObjects
        End Get
    End Property

    ''' <summary>
    ''' Dateiname des Testmails
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FilenameTestmail() As String
        Set(ByVal value As String)
            ' The test mail is saved to this path in HTML format just before it is sent.
            _FilenameTestmail = value
        End Set
        Get
            Return _FilenameTestmail
        End Get
    End Property

    ''' <summary>
    ''' Pause nach x Datensätzen
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DelayAfterRecords() As Integer
        Set(ByVal value As Integer)
            ' Zero or less turns deferral off; Send shows how this and DelayInMinutes push later
            ' rows into later delivery times.
            _DelayAfterRecords = value
        End Set
        Get
            Return _DelayAfterRecords
        End Get
    End Property

    ''' <summary>
    ''' Pause in Minuten
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DelayInMinutes() As Integer
        Set(ByVal value As Integer)
            ' Minutes added per completed batch of DelayAfterRecords rows.
            _DelayInMinutes = value
        End Set
        Get
            Return _DelayInMinutes
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Setzt Outlook auf Offline
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetOutlookOffline()
    End Sub

    ''' <summary>
    ''' Verschickt alle X angegebenen Objekte
    ''' </summary>
    ''' <param name="TestEmail">Bei Wahr wird eine Testmail versendet</param>
    ''' <remarks></remarks>
    Public Sub Send(Optional ByVal TestEmail As Boolean = False)
        ' View over _Recipients limited to the flagged rows, or to the single test row; its Count
        ' is the total reported through ItemSend.
        Dim dv As DataView
        ' Position of the current row within the view, starting at 1. Rows that fail still advance
        ' it, so it drives both the deferral batches and the Counter of ItemSend.
        Dim iCounter As Integer
        Dim Cell As Integer
        Dim SendMail As Boolean
        Dim EmailAddress As String = Nothing
        Dim rowFilter As String
        Dim ID As Integer
        Dim DelayFactor As Integer

        ' Message parts are padded with spaces here so the error lines can be joined without extra
        ' separators.
        Dim sRow As String = My.Resources.clsSendEmailStrings.Row + " "
        Dim sInDatasource As String = " " + My.Resources.clsSendEmailStrings.InDatasource
        Dim sEmailaddress As String = My.Resources.clsSendEmailStrings.EmailAddress + " "
        Dim sMessage As String = My.Resources.clsSendEmailStrings.MessageError + " "
        Dim sTestEmail As String = My.Resources.clsSendEmailStrings.TestEmail + " "

        Try
            ' For a test send, the address returned by GetEmailAddress is fetched once and used as
            ' the recipient for the single row.
            If TestEmail Then
                'Suche aktuellen Outlook-Account
                EmailAddress = GetEmailAddress()
            End If

            dv = New DataView

            ' Set before the view is built, so the table carries the name the class expects.
            _Recipients.TableName = _cTableName

            ' Only rows whose SendEmail value is 1 or -1 are processed; any other value, including
            ' 0, skips the row without counting it.
            rowFilter = _cColumnVersenden + " IN (1, -1) "

            If TestEmail Then
                ' The "% = " template receives the column name, so with IDcolumn "ID" and RowID 5
                ' the filter becomes "SendEmail IN (1, -1)  AND ID = 5".
                rowFilter = rowFilter + " AND " + "% = ".Replace("%", _IDColumn) + _RowID.ToString
            End If

            dv.Table = _Recipients
            dv.RowFilter = rowFilter

            ' The loop variable is the field itself, so every helper reads the current row through
            ' _drv without it being passed as a parameter.
            For Each _drv In dv
                'Abbrechen
                If pIsSendingCancelled Then
                    ' A cancel request is checked before each row; rows already sent stay sent,
                    ' and the note is added to the error text.
                    _ErrorMessage += Environment.NewLine + _cCancelledByUser
                    Exit For
                End If

                iCounter += 1
                ' Per-row state is cleared here because the helpers only write it. A leftover
                ' _ErrorMessageRow would fail every later row, and leftover text or attachments
                ' could reach the wrong recipient.
                _ErrorMessageRow = Nothing
                _NewSubject = Nothing
                _NewHtmlBody = Nothing
                _AttachedFiles = Nothing

                ' Only DBNull counts as missing here; an empty string passes this check and
                ' reaches the To field.
                If _drv(_EmailColumn) IsNot DBNull.Value Then
                    'Suche nach Platzhaltern
                    Call LookForPlaceholders()

                    'Suche nach Anhängen
                    If String.IsNullOrEmpty(_ErrorMessageRow) Then
                        ' Attachments are only looked up when the placeholders produced no error.
                        Call LookForAttachments()
                    End If

                    If String.IsNullOrEmpty(_ErrorMessageRow) Then
                        If Not _TestRun Then

                            ' Each row sends a copy made with Outlook's Copy, so the template
                            ' keeps its placeholders for the next row.
                            Dim mailcopy As MailItem = DirectCast(_olMail.Copy, MailItem)
                            'Alles in Ordnung, also versenden
                            If Not TestEmail Then
                                ' A Cc or Bcc column that is absent while WithCc or WithBcc is
                                ' True throws here, which the outer Catch turns into the message
                                ' for the whole run.
                                mailcopy.To = _drv(_EmailColumn).ToString

                                If _WithCc Then
                                    If _drv("Cc") IsNot DBNull.Value Then
                                        mailcopy.CC = _drv("Cc").ToString
                                    End If
                                End If

                                If _WithBcc Then
                                    If _drv("Bcc") IsNot DBNull.Value Then
                                        mailcopy.BCC = _drv("Bcc").ToString
                                    End If
                                End If

                                mailcopy.Subject = _NewSubject
                            Else
                                'Es handelt sich um einen Test
                                'Alle Testmails an die eigene Email-Adresse verschicken
                                mailcopy.To = EmailAddress
                                If WithCc Then
                                    mailcopy.CC = EmailAddress
                                End If
                                If WithBcc Then
                                    mailcopy.BCC = EmailAddress
                                End If

                                mailcopy.Subject = sTestEmail + _drv(_EmailColumn).ToString + _cColon + _NewSubject
                            End If

                            ' Integer division groups rows into batches. With DelayAfterRecords 50
                            ' and DelayInMinutes 10, rows 1-50 go out at once, rows 51-99 get
                            ' 51\50=1 and a 10 minute deferral, and rows 100-149 get 100\50=2 and
                            ' 20 minutes.
                            If _DelayAfterRecords > 0 Then
                                If iCounter > _DelayAfterRecords Then
                                    DelayFactor = iCounter \ _DelayAfterRecords
                                    mailcopy.DeferredDeliveryTime = Now.AddMinutes(_DelayInMinutes * DelayFactor)
                                End If
                            End If

                            ' The body is the one LookForPlaceholders built for this row,
                            ' including any link markup produced by GetBodytext.
                            mailcopy.HTMLBody = _NewHtmlBody

                            'Anhänge
                            If _AttachedFiles IsNot Nothing AndAlso _AttachedFiles.Count > 0 Then
                                For Cell = 0 To _AttachedFiles.Count - 1
                                    ' olByValue embeds a copy of each file in the mail; the two
                                    ' Type.Missing arguments leave position and display name at
                                    ' Outlook's defaults.
                                    mailcopy.Attachments.Add(_AttachedFiles(Cell), OlAttachmentType.olByValue, Type.Missing, Type.Missing)
                                Next
                            End If
                            Try

                                If Not TestEmail Then
                                    ' Normal sends keep a copy in the sent items only when
                                    ' CopyInSendObjects is True; test mails are always removed
                                    ' after submission.
                                    mailcopy.DeleteAfterSubmit = Not _CopyInSendObjects
                                Else
                                    mailcopy.DeleteAfterSubmit = True
                                End If


                                If TestEmail Then
                                    ' The test mail is saved before Send, because once it is sent
                                    ' with DeleteAfterSubmit set it is removed.
                                    mailcopy.SaveAs(FilenameTestmail, Microsoft.Office.Interop.Outlook.OlSaveAsType.olHTML)
                                End If

                                'Senden
                                mailcopy.Send()


                                If Not TestEmail Then
                                    'Event auslösen
                                    RaiseEvent ItemSend(_drv(_EmailColumn).ToString, iCounter, dv.Count)
                                End If
                            Catch ex As Exception
                                ' A failed send becomes this row's error and is counted below, and
                                ' the loop moves on to the next row.
                                _ErrorMessageRow = ex.Message
                            End Try
                            mailcopy = Nothing
                        Else
                            'Nur Testlauf
                            'Event auslösen
                            If Not TestEmail Then
                                ' In a TestRun nothing is sent, but listeners still get the same
                                ' progress event so they can follow the dry run.
                                RaiseEvent ItemSend(_drv(_EmailColumn).ToString, iCounter, dv.Count)
                            End If
                        End If
                    End If
                Else
                    ' Placeholders and attachments are skipped for a row without an address, since
                    ' nothing can be sent to it.
                    _ErrorMessageRow = _cErrorNoEmailAddress
                End If

                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    ' TestRun rows that pass all checks are counted here as sent too.
                    _CountSendMails += 1
                Else
                    If Not TestEmail Then
                        ' The reported row number is the ID cell plus one, so a row with ID 0
                        ' appears as row 1 in the message.
                        ID = CInt(_drv(_IDColumn)) + 1
                        ' Each failed row adds a line of the form "<Row> <n> <in datasource>,
                        ' <Email> <address>, <row error>".
                        _ErrorMessage += Environment.NewLine + sRow + ID.ToString + sInDatasource + _cComma + sEmailaddress + _drv(_EmailColumn).ToString + _cComma + _ErrorMessageRow
                    Else
                        ' A test send replaces the whole message instead of appending, since it
                        ' covers only the one row.
                        _ErrorMessage = sMessage + _ErrorMessageRow
                    End If
                    _CountErrors += 1
                End If
            Next

        Catch ex As Exception
            ' An exception outside the per-row handling ends the loop and replaces any collected
            ' row messages with its own text.
            _ErrorMessage = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Verschickt nur die Testmail
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SendTestMail()
    End Sub

#Region "Hilfsmethoden"
    ''' <summary>
    ''' Prüft, ob Platzhalter vorhanden sind und ersetzt sie
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LookForPlaceholders()
        ' The subject is built before the body. The body is built even when the subject already
        ' failed, so _ErrorMessageRow ends up holding the last error written.
        Try
            If _PlaceholderSubject IsNot Nothing Then
                _NewSubject = GetSubject(_olMail.Subject)
            Else
                _NewSubject = _olMail.Subject
            End If

            If _PlaceholderText IsNot Nothing Then
                _NewHtmlBody = GetBodytext(_olMail.HTMLBody)
            Else
                _NewHtmlBody = _olMail.HTMLBody
            End If
        Catch ex As Exception
            ' An exception here, for example from a placeholder column missing in the table, fails
            ' only the current row.
            _ErrorMessageRow = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Holt den Subject-Text
    ''' </summary>
    ''' <param name="Subject">Subject-Text</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSubject(ByVal Subject As String) As String
        Dim NewSubject As String
        Dim pPlaceholder As clsPlaceholder
        Dim bFound As Boolean
        Dim ReplaceCharacter As String
        Dim bAllOK As Boolean

        NewSubject = Subject
        pPlaceholder = New clsPlaceholder

        ' Set once before the loop; the first placeholder that is missing from the data or blank
        ' stops all later replacements.
        bAllOK = True
        For Cell As Integer = 0 To _PlaceholderSubject.Count - 1
            bFound = False
            ReplaceCharacter = Nothing

            pPlaceholder = _PlaceholderSubject(Cell)

            ' ExistingInDatasource is a flag set on the placeholder itself; the table is not
            ' checked again here.
            If pPlaceholder.ExistingInDatasource Then
                ' DBNull.ToString gives an empty string, so both DBNull and empty cells count as
                ' blank and fail the row.
                If Not String.IsNullOrEmpty(_drv(pPlaceholder.PlaceholderName).ToString) Then
                    ' The cell's runtime type picks the formatting: dates and booleans go through
                    ' clsFunctions, Decimals are shown as currency, and anything else uses its
                    ' plain ToString.
                    If TypeOf _drv(pPlaceholder.PlaceholderName) Is DateTime Then
                        If IsDate(_drv(pPlaceholder.PlaceholderName).ToString) Then
                            ReplaceCharacter = clsFunctions.CheckExcelDateValue(_drv(pPlaceholder.PlaceholderName).ToString)
                        Else
                            _ErrorMessageRow = _cErrorPlaceHolderNoDate.Replace(_cPercent, pPlaceholder.PlaceholderName)
                        End If
                    ElseIf TypeOf _drv(pPlaceholder.PlaceholderName) Is Decimal Then
                        ' Under en-US, for example, 1234.5 becomes "$1,234.50"; the symbol and
                        ' separators follow the current culture.
                        ReplaceCharacter = CDec(_drv(pPlaceholder.PlaceholderName)).ToString(_cFormatEuro)
                    ElseIf TypeOf _drv(pPlaceholder.PlaceholderName) Is Boolean Then
                        ReplaceCharacter = clsFunctions.CheckExcelBooleanValue(_drv(pPlaceholder.PlaceholderName).ToString)
                    Else
                        ReplaceCharacter = _drv(pPlaceholder.PlaceholderName).ToString
                    End If
                    ' Every occurrence is replaced: "Offer for %%Firstname%%" with Firstname
                    ' "Anna" becomes "Offer for Anna".
                    NewSubject = NewSubject.Replace(_cPercent + _cPercent + pPlaceholder.PlaceholderName + _cPercent + _cPercent, ReplaceCharacter)
                Else
                    bAllOK = False
                    _ErrorMessageRow = _cErrorPlaceHolderBlank.Replace(_cPercent, pPlaceholder.PlaceholderName)
                End If
            Else
                bAllOK = False
                _ErrorMessageRow = _cErrorPlaceHolderNotInDatasource.Replace(_cPercent, pPlaceholder.PlaceholderName)
            End If

            If Not bAllOK Then
                Exit For
            End If
        Next

        ' On error, the partly replaced subject is still returned, but Send does not send it
        ' because the row error is set.
        Return NewSubject
    End Function

    ''' <summary>
    ''' Holt den HTML-Body
    ''' </summary>
    ''' <param name="Body">Html-Body</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetBodytext(ByVal Body As String) As String
        Dim NewBody As String
        Dim pPlaceholder As clsPlaceholder
        Dim LinkNumber As Integer
        Dim CurrentLink As clsLink
        Dim bAllOK As Boolean
        Dim ReplaceCharacter As String

        Dim sLink As String

        NewBody = Body
        pPlaceholder = New clsPlaceholder
        ReplaceCharacter = Nothing

        ' bAllOK is reset for each entry, but a False still ends the loop at once, so later
        ' placeholders are not replaced.
        For Cell As Integer = 0 To _PlaceholderText.Count - 1
            bAllOK = True
            ReplaceCharacter = Nothing

            pPlaceholder = _PlaceholderText(Cell)

            If pPlaceholder.ExistingInDatasource Then
                ' Any placeholder whose name begins with "Link", in any letter case, takes this
                ' path instead of plain substitution, including a data column named, for example,
                ' "LinkedIn".
                If pPlaceholder.PlaceholderName.StartsWith("Link", StringComparison.CurrentCultureIgnoreCase) Then
                    LinkNumber = clsFunctions.GetLinkNumber(pPlaceholder.PlaceholderName)
                    ' A link number of zero or less from clsFunctions.GetLinkNumber counts as no
                    ' number and fails the row.
                    If LinkNumber > 0 Then
                        CurrentLink = GetCurrentLink(LinkNumber)
                        If CurrentLink IsNot Nothing Then
                            'Link vollständig aufbauen
                            If CurrentLink.LinkType = clsLink.enLinkType.Hyperlink Then
                                ' Errors found while building the link are written to
                                ' _ErrorMessageRow without clearing bAllOK, so the token is still
                                ' replaced and the loop goes on, while Send still fails the row.
                                ReplaceCharacter = GetCompleteHyperlink(CurrentLink)
                            Else
                                ReplaceCharacter = GetCompleteMailToLink(CurrentLink)
                            End If
                        Else
                            'Kein Link mit angegebener Information gefunden
                            bAllOK = False
                            _ErrorMessageRow = _cPlaceholderNoLinkInfo.Replace(_cPercent, pPlaceholder.PlaceholderName)
                        End If
                    Else
                        'Kein Link vorhanden
                        bAllOK = False
                        _ErrorMessageRow = _cPlaceholderNoLinkNumber.Replace(_cPercent, pPlaceholder.PlaceholderName)
                    End If
                Else
                    'Normaler Platzhalter
                    If Not String.IsNullOrEmpty(_drv(pPlaceholder.PlaceholderName).ToString) Then
                        If TypeOf _drv(pPlaceholder.PlaceholderName) Is DateTime Then
                            If IsDate(_drv(pPlaceholder.PlaceholderName).ToString) Then
                                ReplaceCharacter = clsFunctions.CheckExcelDateValue(_drv(pPlaceholder.PlaceholderName).ToString)
                            Else
                                _ErrorMessageRow = _cErrorPlaceHolderNoDate.Replace(_cPercent, pPlaceholder.PlaceholderName)
                            End If
                        ElseIf TypeOf _drv(pPlaceholder.PlaceholderName) Is Decimal Then
                            ReplaceCharacter = CDec(_drv(pPlaceholder.PlaceholderName)).ToString(_cFormatEuro)
                        ElseIf TypeOf _drv(pPlaceholder.PlaceholderName) Is Boolean Then
                            ReplaceCharacter = clsFunctions.CheckExcelBooleanValue(_drv(pPlaceholder.PlaceholderName).ToString)
                        Else
                            ReplaceCharacter = _drv(pPlaceholder.PlaceholderName).ToString
                        End If
                    Else
                        bAllOK = False
                        _ErrorMessageRow = _cErrorPlaceHolderBlank.Replace("%", pPlaceholder.PlaceholderName)
                    End If
                End If

                If bAllOK Then
                    ' The token is replaced only after its value was found; a failure leaves it in
                    ' the body and ends the loop.
                    NewBody = NewBody.Replace(_cPercent + _cPercent + pPlaceholder.PlaceholderName + _cPercent + _cPercent, ReplaceCharacter)
                End If
            Else
                bAllOK = False
                _ErrorMessageRow = _cErrorPlaceHolderNotInDatasource.Replace(_cPercent, pPlaceholder.PlaceholderName)
            End If
            If Not bAllOK Then
                Exit For
            End If
        Next

        Return NewBody
    End Function

    ''' <summary>
    ''' Sucht den angegebenen Link
    ''' </summary>
    ''' <param name="LinkNumber">Nummer des Links</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCurrentLink(ByVal LinkNumber As Integer) As clsLink
        ' Linear search that returns the first entry with the requested LinkNumber, or Nothing
        ' when there is none.
        Dim CurrentLink As clsLink = Nothing
        Dim FoundLink As clsLink = Nothing

        For Each CurrentLink In _LinksText
            If CurrentLink.LinkNumber = LinkNumber Then
                FoundLink = CurrentLink
                Exit For
            End If
        Next

        Return FoundLink
    End Function

    ''' <summary>
    ''' Baut einen vollständigen MailTo-Link auf
    ''' </summary>
    ''' <param name="Link">Informationen zum Link</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCompleteMailToLink(ByRef Link As clsLink) As String
        Dim sb As Text.StringBuilder
        Dim bCcUsed As Boolean

        sb = New Text.StringBuilder
        bCcUsed = False

        Try
            With sb
                .Append(_cHrefMailTo)
                'Zielemail-Adresse checken
                If Not String.IsNullOrEmpty(_drv(Link.ColumnNameTo).ToString) Then
                    If AreEmailAddressesOK(_drv(Link.ColumnNameTo).ToString) Then
                        .Append(_drv(Link.ColumnNameTo).ToString)
                    Else
                        _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + Link.ColumnNameTo + _cColon + _cErrorNoValidEmailAddress
                    End If
                Else
                    _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + Link.ColumnNameTo + _cColon + _cErrorNoEmailAddress
                End If


                ' Each later part is only appended while no error is recorded; on error the
                ' partial markup is returned, but the row is not sent.
                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    .Append(_cQuestionmark)

                    'Kopieempfänger
                    If Not String.IsNullOrEmpty(Link.ColumnNameCc) Then
                        If AreEmailAddressesOK(_drv(Link.ColumnNameCc).ToString) Then
                            If _drv(Link.ColumnNameCc) IsNot DBNull.Value Then
                                bCcUsed = True
                                .Append(_cCc)
                                .Append(_drv(Link.ColumnNameCc).ToString)
                            End If
                        Else
                            _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + Link.ColumnNameCc + _cColon + _cErrorNoValidEmailAddress
                        End If
                    End If
                End If

                ' bCcUsed decides whether a separator is needed, because subject= is either the
                ' first query parameter or follows cc=.
                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    If bCcUsed Then
                        ' The separator is written as &amp; because the query sits inside an HTML
                        ' attribute.
                        .Append(_cAmp)
                    End If
                    .Append(_cSubject)
                    ' The subject cell may contain %%Column%% tokens of its own; they are filled
                    ' in from the same row.
                    .Append(CheckForPlaceholders(_drv(Link.ColumnNameSubject).ToString, Link.ColumnNameSubject))
                End If

                ' Appended even after an error, so the returned string always contains the end of
                ' the opening tag.
                .Append(_cEndTagHref)

                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    ' The visible link text is also taken from a column and can contain %%Column%%
                    ' tokens.
                    .Append(CheckForPlaceholders(_drv(Link.ColumnNameText).ToString, Link.ColumnNameText))
                End If
                .Append(_cEndTagLink)
            End With
        Catch ex As Exception
            ' Exceptions, such as a column name in Link that the row lacks, become this row's
            ' error.
            _ErrorMessageRow = ex.Message
        End Try



        Return sb.ToString
    End Function

    ''' <summary>
    ''' Baut einen vollständigen Hyperlink auf
    ''' </summary>
    ''' <param name="Link">Informationen zum Link</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCompleteHyperlink(ByRef Link As clsLink) As String
        Dim sb As Text.StringBuilder

        sb = New Text.StringBuilder

        Try
            With sb
                'Adresse checken
                .Append(_cHrefAddress)
                ' A blank address cell fails the row, and then the link text and closing tag are
                ' not appended.
                If Not String.IsNullOrEmpty(_drv(Link.ColumnNameAddress).ToString) Then
                    If IsHyperlinkValid(_drv(Link.ColumnNameAddress).ToString) Then
                        .Append(_drv(Link.ColumnNameAddress).ToString)
                        .Append(_cEndTagHref)
                    Else
                        _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + Link.ColumnNameAddress + _cColon + _cErrorNoValidHyperlink
                    End If
                Else
                    _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + Link.ColumnNameAddress + _cColon + _cErrorNoHyperlink
                End If

                If String.IsNullOrEmpty(_ErrorMessageRow) Then
                    ' The link text may contain %%Column%% tokens that are filled in from the same
                    ' row.
                    .Append(CheckForPlaceholders(_drv(Link.ColumnNameText).ToString, Link.ColumnNameText))
                    .Append(_cEndTagLink)
                End If
            End With
        Catch ex As Exception
            _ErrorMessageRow = ex.Message
        End Try


        Return sb.ToString
    End Function

    ''' <summary>
    ''' Sucht nach Platzhaltern und ersetzt diese
    ''' </summary>
    ''' <param name="Expression"></param>
    ''' <param name="ColumnName"></param>
    ''' <returns></returns>
    Private Function CheckForPlaceholders(ByVal Expression As String, ByVal ColumnName As String) As String
        Dim NewExpression As String
        Dim rx As Text.RegularExpressions.Regex
        Dim sPattern As String
        Dim ColumnNamePlaceholder As String
        Dim bAllOK As Boolean

        NewExpression = Expression
        ' Matches tokens such as %%Zip%% whose name consists only of word characters.
        sPattern = "%%" + _cRegExCharacter + "%%"
        rx = New Text.RegularExpressions.Regex(sPattern)
        bAllOK = True

        ' A space is put in front and matching starts at index 1, which again covers the whole
        ' expression; only the matched text is used, so the shifted positions do not matter.
        For Each m As Text.RegularExpressions.Match In rx.Matches(Microsoft.VisualBasic.Space(1) + Expression, 1)
            ' Removing both markers leaves the column name, for example "%%Zip%%" gives "Zip".
            ColumnNamePlaceholder = m.ToString.Replace("%%", String.Empty)
            If ColumnExists(ColumnNamePlaceholder) Then
                If Not String.IsNullOrEmpty(_drv(ColumnNamePlaceholder).ToString) Then
                    ' The raw ToString value is used, without the date, currency or boolean
                    ' formatting that GetSubject and GetBodytext apply.
                    NewExpression = NewExpression.Replace("%%" + ColumnNamePlaceholder + "%%", _drv(ColumnNamePlaceholder).ToString)
                Else
                    bAllOK = False
                    ' Errors name the column that held the expression, followed by the message
                    ' with the placeholder name.
                    _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + ColumnName + _cColon + _cErrorPlaceHolderBlank.Replace("%", ColumnNamePlaceholder)
                End If
            Else
                bAllOK = False
                _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + ColumnName + _cColon + _cErrorPlaceHolderNotInDatasource.Replace("%", ColumnNamePlaceholder)
            End If

            ' The first problem stops the scan, and the expression returned still contains the
            ' remaining tokens.
            If Not bAllOK Then
                Exit For
            End If
        Next

        Return NewExpression
    End Function

    ''' <summary>
    ''' Prüft, ob die angegebene Spalte vorhanden ist
    ''' </summary>
    ''' <param name="ColumnName">Name der Spalte</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ColumnExists(ByVal ColumnName As String) As Boolean
        ' Compares names ignoring case against the columns of the current row's table, so "zip"
        ' finds a column named "Zip".
        Dim bColumnFound As Boolean

        bColumnFound = False
        For Each DC As DataColumn In _drv.Row.Table.Columns
            If String.Compare(DC.ColumnName, ColumnName, True) = 0 Then
                bColumnFound = True
                Exit For
            End If
        Next

        Return bColumnFound
    End Function

    ''' <summary>
    ''' Prüft, ob die angegebenen Adressen korrekt sind
    ''' </summary>
    ''' <param name="Addresses">Angegebene Email-Adressen</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AreEmailAddressesOK(ByVal Addresses As String) As Boolean
        Dim AddressList As String()
        Dim bAddressesOK As Boolean

        'Auflösen der einzelnen Adressen
        AddressList = Addresses.Split(_cSemicolon)
        bAddressesOK = True

        ' Split always returns at least one element, so an empty string gives one empty entry and
        ' counts as valid.
        If AddressList.Length > 0 Then
            For Index As Integer = AddressList.GetLowerBound(0) To AddressList.GetUpperBound(0)
                If AddressList(Index).Length > 0 Then
                    ' Each non-empty entry is passed to clsFunctions.IsValidEMailAddress as it is,
                    ' including any spaces around it; the first failure ends the check.
                    bAddressesOK = clsFunctions.IsValidEMailAddress(AddressList(Index))
                Else
                    If Index + 1 < AddressList.Length Then
                        'Null-String und nicht letzter Eintrag in Liste
                        bAddressesOK = False
                    End If
                End If
                If Not bAddressesOK Then
                    Exit For
                End If
            Next
        End If

        Return bAddressesOK
    End Function

    ''' <summary>
    ''' Prüft, ob ein Hyperlink okay ist
    ''' </summary>
    ''' <param name="Address">Angegebener Hyperlink</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsHyperlinkValid(ByVal Address As String) As Boolean
        Dim bHyperlinkOK As Boolean

        bHyperlinkOK = True

        Return bHyperlinkOK
    End Function

    ''' <summary>
    ''' Sucht eventuelle Anhänge in den angegebenen Spalten
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LookForAttachments()
        Dim Attachment As clsAttachment
        Dim AttachmentName As String

        Attachment = New clsAttachment
        Try
            ' With no configured attachment columns, _AttachedFiles stays Nothing and Send adds no
            ' attachments.
            If _Attachments.Count > 0 Then
                _AttachedFiles = New List(Of String)

                For Cell As Integer = 0 To _Attachments.Count - 1
                    Attachment = _Attachments.Item(Cell)
                    ' The cell holds a file path; an empty cell means this row has no file for
                    ' that column, which is not an error.
                    AttachmentName = _drv(Attachment.ColumnNameAttachment).ToString

                    If Not String.IsNullOrEmpty(AttachmentName) Then
                        'Prüfen, ob Datei vorhanden ist
                        If clsFunctions.FileExists(AttachmentName) Then
                            _AttachedFiles.Add(AttachmentName)
                        Else
                            'Datei nicht vorhanden
                            _ErrorMessageRow = _cSpalte + Microsoft.VisualBasic.Space(1) + Attachment.ColumnNameAttachment + _cColon + _cErrorAttachment.Replace("%", AttachmentName)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' An exception here, for example from an attachment column the row lacks, fails only
            ' this row.
            _ErrorMessageRow = ex.Message
        End Try
    End Sub
#End Region
#End Region

End Class

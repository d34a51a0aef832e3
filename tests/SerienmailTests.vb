' Runs the serial-mail wizard on compose mails. Each test writes its own workbook and opens
' frmSerienmail through Wizard, which clicks Next a set number of times and checks the page
' reached. The test then calls handlers and SendEmails by reflection and reads back the recipient
' table and private error fields. Sent mails are read from the add-in's outbox, which is cleared
' right before a send so only that send is counted. The later tests check the rules underneath:
' recipient selection, the recent-workbook list, settings stored on the mail, placeholder checks,
' address errors and duplicates, Cc and Bcc, attachments, link placeholders and the demo row
' limit.
Imports System.Reflection
Imports ClosedXML.Excel
Imports Serienmail

''' <summary>
''' Serial mail from a worksheet: the wizard frmSerienmail driven through its own Next
''' handler and sending code, then the rules it rests on.
''' </summary>
Public Class SerienmailTests
    Inherits AddInTests
    ''' <summary>
    ''' Covers public and non-public instance members; every private field and handler used below is
    ''' found with these flags.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>A workbook with the sheet "Kunden"; each row is ';'-separated, an empty cell stays empty.</summary>
    Private Shared Function Workbook(ParamArray rows As String()) As String
        ' A new GUID name per call keeps the workbooks of different tests apart in the shared
        ' folder.
        Dim file = Path.Combine(AddIn.Folder, Guid.NewGuid().ToString("N") & ".xlsx")
        Using wb As New XLWorkbook()
            Dim ws = wb.AddWorksheet("Kunden")
            For r = 0 To rows.Length - 1
                Dim cells = rows(r).Split(";"c)
                For c = 0 To cells.Length - 1
                    ' Empty cells are skipped, not written as empty strings, so they stay blank.
                    ' rows(0) becomes sheet row 1, the heading row.
                    If cells(c) <> "" Then ws.Cell(r + 1, c + 1).Value = cells(c)
                Next
            Next
            wb.SaveAs(file)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Opens the wizard on a new compose mail (the later steps and Finish start disabled) and clicks
    ''' Next the given number of times. A message box (e.g. a step refused) would block the run: a
    ''' timer closes it while the wizard is open, and the page reached is checked.
    ''' </summary>
    Private Shared Function Wizard(file As String, subject As String, body As String, nexts As Integer, Optional pageReached As Integer = 0) As frmSerienmail
        Dim form As New frmSerienmail With {.Mail = AddIn.ComposeMail(subject, body)}
        form.Show()
        ' Or on the two Booleans checks both buttons: neither may be enabled before the first
        ' Next.
        Assert.False(form.b_finish.Enabled Or form.b_2.Enabled)
        form.tboWorkbook.Text = file
        AddIn.CloseMessageBoxesWhileOpen(form)
        For i = 1 To nexts
            Click(form, form.b_next)
        Next
        ' Without pageReached, the expected page is nexts + 1, so 4 clicks must reach page 5. A
        ' refused click keeps the page, which a test states through pageReached.
        Assert.Equal(If(pageReached > 0, pageReached, nexts + 1), GetType(frmSerienmail).GetField("_PageNumber", Flags).GetValue(form))
        Return form
    End Function

    ''' <summary>A click on the button, through the form's handler named after it.</summary>
    Private Shared Sub Click(form As frmSerienmail, button As Button)
        ' The handler name is the button's Name plus _Click, so renaming either side breaks the
        ' lookup.
        [Call](form, button.Name & "_Click", button, EventArgs.Empty)
    End Sub

    Private Shared Function [Call](target As Object, name As String, ParamArray args As Object()) As Object
        ' The method is looked up on frmSerienmail whatever target is, so target must be a
        ' frmSerienmail.
        Return GetType(frmSerienmail).GetMethod(name, Flags).Invoke(target, args)
    End Function

    Private Shared Function Recipients(form As frmSerienmail) As DataTable
        ' _dtRecipients backs the recipients grid. Column reads each cell as text, which is why
        ' the flag columns are compared as "-1" and "0".
        Return CType(GetType(frmSerienmail).GetField("_dtRecipients", Flags).GetValue(form), DataTable)
    End Function

    Private Shared Function Column(form As frmSerienmail, name As String) As List(Of String)
        Return Recipients(form).AsEnumerable().Select(Function(r) r(name).ToString()).ToList()
    End Function

    <Fact>
    Public Sub WizardSendsOneMergedMailPerSelectedRowThenTheReport()
        Dim attachment = Path.Combine(AddIn.Folder, "Vertrag.pdf")
        File.WriteAllText(attachment, "pdf")
        ' A heading row and three recipients. The first has a Cc and the attachment, the second an
        ' address that is not valid, and the third a Bcc; each row has a Link1 text and address.
        Dim book = Workbook("EMail;Vorname;Cc;Bcc;Anlage1;Link1_Text;Link1_Adresse",
                            "eva@example.org;Eva;chef@example.org;;" & attachment & ";Seite;https://example.org/eva",
                            "kaputt;Bad;;;;x;https://example.org/x",
                            "max@example.org;Max;;archiv@example.org;;Start;https://example.org/max")
        AddIn.ClearOutbox()
        ' Five clicks reach page 6, and SendEmails is then called directly, without Finish.
        Dim form = Wizard(book, "Angebot %%Vorname%%", "Hallo %%Vorname%%," & vbCrLf & "%%Link1%%", 5)
        form.chkZeitversetzt.Checked = True
        form.nudRecords.Value = 1
        form.nudMinutes.Value = 10
        [Call](form, "SendEmails")
        ' The report mail, to the own address, is the third mail in the outbox.
        form.CreateAndShowProtocol(False)
        form.Close()

        Dim mails = AddIn.SentMails()
        ' The invalid row sends nothing. The valid rows go out in sheet order, followed by the
        ' report.
        Assert.Equal({"eva@example.org", "max@example.org", "anwender@localhost"}, mails.Select(Function(m) m("To")))
        Assert.Equal({"Angebot Eva", "chef@example.org", "", "Vertrag.pdf"}, {mails(0)("Subject"), mails(0)("Cc"), mails(0)("Bcc"), mails(0)("Attachment")})
        ' The text line break becomes <br>, and %%Link1%% becomes an anchor built from
        ' Link1_Adresse and Link1_Text.
        Assert.Contains("Hallo Eva,<br><a href=""https://example.org/eva"">Seite</a>", mails(0).Body)
        Assert.Null(mails(0)("DeferredDelivery"))
        Assert.Equal({"Angebot Max", "", "archiv@example.org"}, {mails(1)("Subject"), mails(1)("Cc"), mails(1)("Bcc")})
        Assert.Contains("<a href=""https://example.org/max"">Start</a>", mails(1).Body)
        ' After every 1 record 10 minutes: the second mail is held back 10 minutes.
        Assert.InRange(Date.Parse(mails(1)("DeferredDelivery")), Now.AddMinutes(8), Now.AddMinutes(11))
    End Sub

    <Fact>
    Public Sub TestMailGoesToTheOwnAddressForTheCurrentRowOnlyWhenItIsMarked()
        Dim form = Wizard(Workbook("EMail;Vorname", "eva@example.org;Eva", "max@example.org;Max"), "Angebot %%Vorname%%", "Hallo %%Vorname%%", 4)
        ' Putting the current cell on the second row makes the test mail merge that row.
        form.dgvRecipients.CurrentCell = form.dgvRecipients.Rows(1).Cells(form.dgvRecipients.Columns("EMail").Index)
        AddIn.ClearOutbox()
        Click(form, form.btnTestEmail)

        Dim mail = AddIn.SentMails().Single()
        Assert.Equal("anwender@localhost", mail("To"))
        ' The subject is the test prefix, the row's address and the merged subject.
        Assert.Equal(Serienmail.My.Resources.clsSendEmailStrings.TestEmail & " max@example.org: Angebot Max", mail("Subject"))
        Assert.Contains("Hallo Max", mail.Body)
        AddIn.ClearOutbox()
        ' With every row excluded the current row is no longer marked, so the second test mail
        ' must not go out.
        Click(form, form.btnExcludeAll)
        Click(form, form.btnTestEmail)   ' refused with a message
        form.Close()
        Assert.Empty(AddIn.SentMails())
    End Sub

    <Fact>
    Public Sub RecipientsAreChosenByButtonsByTheRowsHiddenInExcelAndByTheSelection()
        ' Heading row first, so sheet row 4 is the third recipient. The second address is not
        ' valid.
        Dim book = Workbook("EMail", "eva@example.org", "kaputt", "max@example.org", "lea@example.org")
        Using wb As New XLWorkbook(book)
            wb.Worksheet(1).Row(4).Hide()   ' max
            wb.Save()
        End Using
        Dim form = Wizard(book, "Hallo", "Text", 4)

        ' In SendEmail, "-1" means marked and "0" unmarked, and tboSelected2 shows how many are
        ' marked. Select all marks only the three valid rows; the Excel filter then also unmarks
        ' the hidden row, which leaves 2.
        Click(form, form.btnExcludeAll)
        Assert.Equal({"0", "0", "0", "0"}, Column(form, "SendEmail"))
        Assert.Equal("0", form.tboSelected2.Text)
        Click(form, form.btnSelectAll)
        Assert.Equal({"-1", "0", "-1", "-1"}, Column(form, "SendEmail"))
        Assert.Equal("3", form.tboSelected2.Text)
        Click(form, form.btnExcelFilter)
        Assert.Equal({"-1", "0", "0", "-1"}, Column(form, "SendEmail"))
        Assert.Equal("2", form.tboSelected2.Text)
        form.cboSelection.SelectedIndex = 1   ' marked records
        ' The grid then shows only the marked rows, in sheet order.
        Assert.Equal({"eva@example.org", "lea@example.org"}, form.dgvRecipients.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("EMail").Value.ToString()))
        form.Close()
    End Sub

    <Fact>
    Public Sub ReadWorkbookStandsInTheRecentListUntilItsEntryIsDeleted()
        Dim book = Workbook("EMail", "eva@example.org")
        ' Reading the workbook once in the wizard stores its path as Datenquelle1 in the registry.
        Wizard(book, "Hallo", "Text", 1).Close()
        Dim registry As New clsRegistry
        Assert.Equal(book, registry.GetRegistryValue("Datenquelle1"))

        Using form As New frmSerienmail With {.Mail = AddIn.ComposeMail("Hallo", "Text")}
            form.Show()
            ' A new wizard lists the path first in its recent list, and selecting the entry fills
            ' the workbook box.
            Assert.Equal(book, form.lboMRU.Items(0))
            form.lboMRU.SelectedIndex = 0
            Assert.Equal(book, form.tboWorkbook.Text)
            Click(form, form.btnDeleteRegistryKey)

            Assert.DoesNotContain(book, form.lboMRU.Items.Cast(Of String)())
            ' The path must be gone from every registry value, not only from Datenquelle1.
            Assert.DoesNotContain(book, registry.GetRegistryValues().Select(Function(name) registry.GetRegistryValue(name)))
        End Using
    End Sub

    <Fact>
    Public Sub MergeSettingsSavedOnTheMailComeBackInTheNextWizard()
        Dim book = Workbook("EMail;Anrede", "eva@example.org;Frau")
        Using wb As New XLWorkbook(book)
            ' A defined name over the heading and data rows; it is offered on the named-range tab.
            wb.DefinedNames.Add("Empfaenger", "Kunden!$A$1:$B$2")
            wb.Save()
        End Using
        Dim first = Wizard(book, "Hallo", "Guten Tag %%Anrede%%", 1)
        Dim mail = first.Mail
        ' Tab 1 selects a named range as the source; the chosen name is stored on the mail
        ' together with the workbook.
        first.tc_table.SelectedIndex = 1
        first.lboNamedRanges.SelectedItem = "Empfaenger"
        ' Starting from page 2, four more clicks reach page 6.
        For i = 1 To 4
            Click(first, first.b_next)
        Next
        first.chkSaveEmailAsDraft.Checked = True
        Click(first, first.b_finish)   ' the question is closed, not answered No
        first.Close()

        ' Saving as a draft marks the mail as saved and writes the workbook, the range and the
        ' optional placeholders into three user properties.
        Assert.True(mail.Saved)
        ' Every placeholder starts optional (IsMandatory False), so Anrede is stored as optional.
        Assert.Equal({book, "Empfaenger", "Anrede"}, {"SerienmailWorkbook", "SerienmailDatasource", "SerienmailOptionalPlaceholders"}.Select(Function(name) CStr(mail.UserProperties(name).Value)))
        ' Not the last workbook of the settings: the mail's own.
        Serienmail.My.MySettings.Default.Workbook = ""
        ' The second wizard takes its workbook and source from the mail. One Next lands on the
        ' named-range tab with the stored name selected.
        Using second As New frmSerienmail With {.Mail = mail}
            second.Show()
            Assert.Equal(book, second.tboWorkbook.Text)
            Click(second, second.b_next)
            Assert.Equal(1, second.tc_table.SelectedIndex)
            Assert.Equal("Empfaenger", second.lboNamedRanges.SelectedItem)
        End Using
    End Sub

    <Theory>
    <InlineData("Vorname", 1, True)>
    <InlineData("Fehlt", 1, False)>
    <InlineData("Link1", 1, True)>
    <InlineData("Link1", 2, True)>
    <InlineData("Link1", 0, False)>
    <InlineData("Link2", 1, True)>
    <InlineData("Link3", 1, False)>
    <InlineData("Link4", 1, False)>
    <InlineData("Anlage1", 1, False)>
    Public Sub PlaceholderIsCheckedAgainstTheColumns(name As String, mailRange As Integer, ok As Boolean)
        ' Subject 0, text 1, HTML 2 as frmSerienmail passes them. Link1 is a hyperlink, Link2 a
        ' mailto link, Link3 has the columns of both, Link4 none.
        Dim columns = "Vorname Anlage1 Link1_Text Link1_Adresse Link2_Text Link2_An Link2_Betreff Link3_Text Link3_Adresse Link3_An Link3_Betreff"
        ' Each column is a String record with the value "x". The expression holds one placeholder,
        ' so exactly 1 must be found. Link1 passes in text and HTML but not in the subject; Link3,
        ' Link4 and Anlage1 fail even though columns exist for them.
        Dim check As New clsCheckPlaceholder With {.Expression = "Hallo %%" & name & "%%!", .MailRange = mailRange,
            .Columns = columns.Split(" "c).Select(Function(c) New clsRecord(c, GetType(String), "x")).ToList()}

        Assert.Equal(1, check.FindPlaceholders())
        Assert.Equal(ok, check.Placeholders(0).IsPlaceholderOk)
        Assert.Equal(Not ok, check.MissingPlaceholder)
        ' Only an accepted Link placeholder adds an entry to Links.
        Assert.Equal(ok AndAlso name.StartsWith("Link"), check.Links.Count = 1)
    End Sub

    <Fact>
    Public Sub MissingPlaceholderColumnStopsTheWizardAtThePlaceholders()
        ' Next on the placeholder page is refused (a message box), the wizard stays on page 4.
        Wizard(Workbook("EMail;Vorname", "eva@example.org;Eva"), "Hallo %%Anrede%%", "Text", 4, 4).Close()
    End Sub

    <Fact>
    Public Sub BadAddressesAreErrorRowsAndRepeatedAddressesDuplicates()
        ' Cc and Bcc both bad in one row: one error row, with the Cc hint.
        Dim form = Wizard(Workbook("EMail;Cc;Bcc", "eva@example.org;;", "kein-at;;", "max@example.org;falsch;auch-falsch", "EVA@example.org;;", ";ok@example.org;"), "Hallo", "Text", 4)
        ' Reads a private string field of the form by name.
        Dim field = Function(name As String) CStr(GetType(frmSerienmail).GetField(name, Flags).GetValue(form))

        ' Rows 2, 3 and 5 are errors and are not marked for sending. Rows 1 and 4 count as
        ' duplicates of each other although their case differs, and both stay marked.
        Assert.Equal({"0", "-1", "-1", "0", "-1"}, Column(form, "ErrorInRow"))
        Assert.Equal({"", field("_ErrorEmailAddressNotValid"), field("_ErrorCcAddressNotValid"), "", field("_ErrorMissingEmailAddress")}, Column(form, "ErrorHint"))
        Assert.Equal({"-1", "0", "0", "-1", "0"}, Column(form, "SendEmail"))
        Assert.Equal({"1", "0", "0", "1", "0"}, Column(form, "Duplicate"))
        ' GetProtocolErrors returns 3 and keeps the same count, as text, in _CountErrorRecords.
        Assert.Equal(3, [Call](form, "GetProtocolErrors"))
        Assert.Equal("3", field("_CountErrorRecords"))
        form.Close()
    End Sub

    <Theory>
    <InlineData(True, False)>
    <InlineData(False, True)>
    Public Sub CcAndBccComeFromTheirColumnsWhenTicked(cc As Boolean, bcc As Boolean)
        ' The sheet fills both Cc and Bcc; only the ticked box copies its column into the mail.
        Dim form = Wizard(Workbook("EMail;Cc;Bcc", "eva@example.org;chef@example.org;archiv@example.org"), "Hallo", "Text", 5)
        form.chkCc.Checked = cc
        form.chkBcc.Checked = bcc
        AddIn.ClearOutbox()
        [Call](form, "SendEmails")
        form.Close()

        Dim mail = AddIn.SentMails().Single()
        Assert.Equal(If(cc, "chef@example.org", ""), mail("Cc"))
        Assert.Equal(If(bcc, "archiv@example.org", ""), mail("Bcc"))
    End Sub

    <Fact>
    Public Sub AttachmentThatDoesNotExistFailsItsRowAndADryRunSendsNothing()
        Dim missing = Path.Combine(AddIn.Folder, "fehlt.pdf")
        ' The first row has no attachment; the second names a file that is never created.
        Dim form = Wizard(Workbook("EMail;Anlage1", "eva@example.org;", "max@example.org;" & missing), "Hallo", "Text", 5)
        AddIn.ClearOutbox()
        ' The dry run checks the rows without sending. The second row fails, and its hint contains
        ' the missing path.
        form.chkTestrun.Checked = True
        [Call](form, "SendEmails")

        Assert.Empty(AddIn.SentMails())
        Assert.Equal({"0", "-1"}, Column(form, "ErrorInRow"))
        Assert.Contains(missing, Column(form, "ErrorHint")(1))
        ' The real run then sends only the row without an error.
        form.chkTestrun.Checked = False
        [Call](form, "SendEmails")
        form.Close()
        Assert.Equal("eva@example.org", AddIn.SentMails().Single()("To"))
    End Sub

    <Fact>
    Public Sub LinkPlaceholderWithoutItsLinkFailsItsRow()
        ' The column "Link 1" is a placeholder of its own, read as link number 1; only Link2 is a link.
        Dim form = Wizard(Workbook("EMail;Link 1;Link2_Text;Link2_Adresse", "eva@example.org;x;Seite;https://example.org"), "Hallo", "%%Link 1%% %%Link2%%", 5)
        AddIn.ClearOutbox()
        [Call](form, "SendEmails")
        form.Close()

        ' The only row fails, so nothing is sent. Its hint is the no-link text with % replaced by
        ' the placeholder's name.
        Assert.Empty(AddIn.SentMails())
        Assert.Equal(Serienmail.My.Resources.clsSendEmailStrings.PlaceholderNoLinkInfo.Replace("%", "Link 1"), Column(form, "ErrorHint")(0))
    End Sub

    <Fact>
    Public Sub DemoVersionReadsAtMostTenRows()
        ' The start checks the licence asynchronously; the licence server can't be reached, so the
        ' state becomes one the wizard treats as demo.
        AddIn.WaitUntil(Function() pLicenseState <> 0, 30)
        ' A heading plus 12 addresses, two more than the limit.
        Dim rows = Enumerable.Range(1, 12).Select(Function(i) "p" & i & "@example.org").Prepend("EMail").ToArray()
        Dim form = Wizard(Workbook(rows), "Hallo", "Text", 2)
        form.Close()

        Assert.EndsWith(Global.Serienmail.My.Resources.frmSerienmailStrings.DemoVersion, form.Text)
        ' The recipient table holds 10 rows, not 12.
        Assert.Equal(10, Recipients(form).Rows.Count)
    End Sub
End Class

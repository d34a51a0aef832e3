' Checks two ribbon commands on a compose mail. The test e-mail goes to the session's own address
' with its placeholders left as typed. The placeholder wizard reads a workbook's column headings
' and types the chosen heading as a %%placeholder%% at the mail's caret. For the wizard, each case
' writes a fresh workbook, finds the wizard among the open forms, steps it through with its
' buttons and closes it in a Finally, so a failed step doesn't leave it open.
Imports ClosedXML.Excel

Public Class PlaceholderTests
    Inherits AddInTests
    <Fact>
    Public Sub TestEmailSendsAnUnmergedCopyToTheOwnAddress()
        ' The outbox is emptied first, so Single sees only the mail this test sends.
        AddIn.ClearOutbox()
        Dim mail = AddIn.ComposeMail("Angebot für %%Name%%", "Hallo %%Name%%")
        mail.To = "kunde@example.org"

        AddIn.Ribbon.StartTestEmail(Nothing)

        Dim sent = AddIn.SentMails().Single()
        Assert.Equal("anwender@localhost", sent("To"))
        Assert.Equal("Angebot für %%Name%%", sent("Subject"))
        Assert.Contains("Hallo %%Name%%", sent.Body)
        ' The send leaves the composed mail's own recipient as it was.
        Assert.Equal("kunde@example.org", mail.To)
    End Sub

    ' The wizard from the ribbon: workbook, worksheet, column; btnInsert types at the caret, but
    ' refuses an attachment column or an odd name with a message (closed here by a timer).
    <Theory>
    <InlineData("Name", "Hallo %%Name%%, bis bald")>
    <InlineData("Vor-/Nachname", "Hallo %%Vor-/Nachname%%, bis bald")>
    <InlineData("Link2_Ordner", "Hallo %%Link2%%, bis bald")>
    <InlineData("Anlage1", "Hallo , bis bald")>
    <InlineData("Preis (€)", "Hallo , bis bald")>
    Public Sub InsertPlaceholderTypesTheChosenColumnAtTheCaret(column As String, expected As String)
        Dim workbook = Path.Combine(AddIn.Folder, "Platzhalter.xlsx")
        Using wb As New XLWorkbook()
            Dim ws = wb.Worksheets.Add("Adressen")
            ws.Cell(1, 1).InsertData({New Object() {"Name", "Vor-/Nachname", "Link2_Ordner", "Anlage1", "Preis (€)", "EMail"},
                                      New Object() {"Meier", "Eva Meier", "C:\Daten", "a.pdf", "10", "eva@example.org"}})
            wb.SaveAs(workbook)
        End Using
        Dim mail = AddIn.ComposeMail("Betreff", "Hallo , bis bald")
        ' Caret 6 falls just after "Hallo " (five letters and a space), which is where the
        ' expected bodies put the placeholder.
        mail.GetInspector.CaretPosition = 6

        AddIn.Ribbon.StartInsertPlaceholder(Nothing)
        Dim form = Application.OpenForms.OfType(Of Serienmail.frmInsertPlaceholder)().Single()
        AddIn.CloseMessageBoxesWhileOpen(form)
        Try
            form.tboWorkbook.Text = workbook
            form.b_next.PerformClick()
            form.lboWorksheets.SelectedItem = "Adressen"
            form.b_next.PerformClick()
            ' FindStringExact gives the heading's list index. Link2_Ordner is typed as %%Link2%%,
            ' while Anlage1 and "Preis (€)" leave the body unchanged.
            form.lboColumns.SelectedIndex = form.lboColumns.FindStringExact(column)
            form.btnInsert.PerformClick()
        Finally
            form.Close()
        End Try

        Assert.Equal(expected, mail.Body)
    End Sub
End Class

' Drives the contact export to Excel through the form's own event handlers, called by reflection,
' and checks the workbook written, the form's message text, the salutation built per contact, the
' demo row limit and the report of an empty salutation box. UseContactsFolder seeds the contacts
' file and makes the Contacts folder current. OpenForm builds on it: it sets the explorer
' selection before the form's Load runs under the German UI culture. Export then clicks Export and
' reads back the single workbook that the click added to the folder.
Imports System.Reflection
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Strings = Serienmail.My.Resources.frmExportContactsStrings

''' <summary>Export of Outlook contacts to Excel (contact tab, frmExportContacts, clsContacts, clsExportExcel).</summary>
Public Class ContactsTests
    Inherits AddInTests
    ''' <summary>The fixture's contacts file, written before the Contacts folder is first read; made current in the explorer.</summary>
    Private Shared Sub UseContactsFolder()
        ' Written only when the file is missing, so whichever test runs first fixes the contents
        ' for all the others. The header row names the columns. Four rows are contacts, and the
        ' last row sets only DLName and Members. Worked through the first test: 5 entries are
        ' read, the 3 with an e-mail address are exported, the 1 contact without one is not, and
        ' the list row counts as 1 distribution list.
        If Not File.Exists(AddIn.App.ContactsFile) Then File.WriteAllLines(AddIn.App.ContactsFile, {
            "FirstName;LastName;Title;Gender;Email1Address;DLName;Members",
            "Anna;Berger;Dr.;1;anna@localhost;;", "Bernd;Schulz;Herr Prof.;0;bernd@localhost;;",
            "Chris;Keller;;0;chris@localhost;;", "Dora;Ohnemail;;1;;;", ";;;;;Team;Anna Berger"})
        AddIn.App.ActiveExplorer.CurrentFolder = AddIn.App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
    End Sub

    ''' <summary>The form as the ribbon opens it, loaded in the German UI culture (German captions).</summary>
    Private Shared Function OpenForm(ParamArray selection As Object()) As Serienmail.frmExportContacts
        UseContactsFolder()
        ' Cleared first so that a selection left by an earlier test doesn't carry over; with no
        ' arguments nothing is selected.
        AddIn.App.ActiveExplorer.ClearSelection()
        For Each item In selection
            AddIn.App.ActiveExplorer.AddToSelection(item)
        Next
        ' The caller's UI culture is saved and switched to de-DE only around Load, so the captions
        ' come out German. The Finally restores it even if Load throws, so later tests keep their
        ' own culture.
        Dim culture = Threading.Thread.CurrentThread.CurrentUICulture
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
        Dim form As New Serienmail.frmExportContacts
        Try
            Handler(form, "frmExportContacts_Load")
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
        Return form
    End Function

    ''' <summary>
    ''' Finds the non-public instance handler by name and calls it with the form as sender and empty
    ''' event args, as a raised event would. A wrong name makes GetMethod return Nothing, and the
    ''' call then fails.
    ''' </summary>
    Private Shared Sub Handler(form As Form, name As String)
        form.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    ''' <summary>Clicks Export and reads back the workbook it shows: one string array per used row.</summary>
    Private Shared Function Export(form As Serienmail.frmExportContacts) As List(Of String())
        ' The Mappe*.xlsx files already present are listed first, so the file this click writes is
        ' found by set difference. Single fails if the click writes no file or more than one.
        Dim before = Directory.GetFiles(AddIn.Folder, "Mappe*.xlsx")
        Handler(form, "btnExport_Click")
        Using wb As New ClosedXML.Excel.XLWorkbook(Directory.GetFiles(AddIn.Folder, "Mappe*.xlsx").Except(before).Single())
            ' RangeUsed covers the caption row and the data rows, and each row becomes its cells'
            ' text. So rows(0) is the captions and every later row is one exported contact.
            Return wb.Worksheet(1).RangeUsed().Rows().Select(Function(r) r.Cells().Select(Function(c) c.GetString()).ToArray()).ToList()
        End Using
    End Function

    <Fact>
    Public Sub ExportWritesCaptionsAndOneRowPerContactWithItsSalutation()
        Using form = OpenForm()
            Dim rows = Export(form)

            Assert.Equal({"Anrede", "Titel", "Vorname", "Nachname", "Namenszusatz", "Firma", "Straße", "PLZ", "Ort", "Land", "E-Mail", "Anredeformel", "Telefon", "Kategorien"}, rows(0))
            ' Columns 2, 1, 10 and 11 are first name, title, e-mail and salutation. Only the three
            ' contacts with an address appear. The untitled third contact gets an empty
            ' salutation, which leaves a trailing space in the joined text.
            Assert.Equal({"Anna Dr. anna@localhost Sehr geehrte Frau Dr. Berger,", "Bernd Prof. bernd@localhost Sehr geehrter Herr Professor Schulz,", "Chris  chris@localhost "},
                         rows.Skip(1).Select(Function(r) String.Join(" ", r(2), r(1), r(10), r(11))))
            Assert.Equal(String.Join(Environment.NewLine, String.Format(Strings.NumberAllContacts, 5), String.Format(Strings.NumberFoundContacts, 5), String.Format(Strings.NumberExportedContacts, 3),
                         String.Format(Strings.NumberNotExportedContacts, 1), String.Format(Strings.NumberDistributionLists, 1)), form.tboMessage.Text)
        End Using
    End Sub

    ''' <summary>Completion: 0 last name, 1 first name, 2 none. Greetings as the form builds them ("%" only with a name).</summary>
    <Theory>
    <InlineData(1, "Dr.", "Anna", "Berger", 0, "Sehr geehrte Frau Dr. Berger,")>
    <InlineData(0, "Herr Prof. Dr.", "Bernd", "Schulz", 0, "Sehr geehrter Herr Professor Schulz,")>
    <InlineData(0, "Mrs.", "Anna", "Berger", 1, "Sehr geehrte Frau Anna,")>
    <InlineData(2, "", "", "Schulz", 1, "")>
    <InlineData(2, "Dr.", "Bernd", "Schulz", 2, "Sehr geehrter Herr,")>
    <InlineData(0, "", "Chris", "Keller", 0, "")>
    <InlineData(0, "", "", "", 0, "Guten Tag,")>
    Public Sub SalutationFollowsGenderTitleAndCompletion(gender As Integer, title As String, first As String, last As String, completion As Integer, expected As String)
        UseContactsFolder()
        AddIn.App.ActiveExplorer.ClearSelection()
        AddIn.App.ActiveExplorer.AddToSelection(New Outlook.ContactItem With {.Gender = gender, .Title = title, .FirstName = first, .LastName = last, .Email1Address = "x@localhost"})
        ' With completion 2 the greetings carry no % mark. Otherwise " %" marks where the
        ' completed name goes, so "Sehr geehrte Frau %," becomes the title plus last name under
        ' completion 0.
        Dim mark = If(completion = 2, "", " %")
        ' Captions gets 14 empty entries, one per export column. Greetings are ordered female,
        ' male, neutral, and the cases rely on that order.
        Dim ct As New Serienmail.clsContacts With {.Captions = New String(13) {}, .GreetingCompletion = completion,
            .Greetings = New List(Of String) From {"Sehr geehrte Frau" & mark & ",", "Sehr geehrter Herr" & mark & ",", "Guten Tag,"}}

        ' The error message is shown only if reading the selection fails. Values(0, 11) is the
        ' salutation column of the first contact.
        Assert.True(ct.GetSelectedContacts(), ct.ErrorMessage)
        Assert.Equal(expected, ct.Values(0, 11))
    End Sub

    <Fact>
    Public Sub DemoVersionExportsAtMostTenContacts()
        ' Waits until the licence state has left 0, so the form opens on a settled state.
        AddIn.WaitUntil(Function() Serienmail.pLicenseState <> 0)   ' set by the licence check started at Startup
        ' Twelve selected contacts, each with a last name and an address, which is two more than
        ' the demo limit.
        Using form = OpenForm(Enumerable.Range(1, 12).Select(Function(i) New Outlook.ContactItem With {.LastName = "K" & i, .Email1Address = i & "@localhost"}).ToArray())
            Assert.EndsWith(" - Demo-Version (max. 10 Datensätze)", form.Text)
            Assert.True(form.rdbSelected.Checked)

            ' Eleven rows: the caption row plus 10 contacts, with the remaining 2 left out.
            Assert.Equal(11, Export(form).Count)
            Assert.Contains(String.Format(Strings.NumberExportedContacts, 10), form.tboMessage.Text)
        End Using
    End Sub

    ''' <summary>An empty salutation box: the preview names the first one missing instead of showing the salutations.</summary>
    <Theory>
    <InlineData("tboGreetingFemale", "FemaleSaluation")>
    <InlineData("tboGreetingMale", "MaleSaluation")>
    <InlineData("tboGreetingCommon", "NeutralSaluation")>
    Public Sub EmptySalutationIsReportedInsteadOfPreview(box As String, missing As String)
        Using form = OpenForm()
            ' Find also searches nested controls. Single fails unless exactly one control has the
            ' name.
            form.Controls.Find(box, True).Single().Text = ""
            Handler(form, "btnShowGreetings_Click")

            ' The expected text is the missing-information line followed by the resource name of
            ' the empty box, each ending in a newline.
            Assert.Equal(Strings.MessageMissingInformation & Environment.NewLine & Strings.ResourceManager.GetString(missing) & Environment.NewLine, form.tboMessage.Text)
        End Using
    End Sub
End Class

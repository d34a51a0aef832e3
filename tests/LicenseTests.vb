' Covers the licence code through several paths: the state left by the start-up check, and the
' order and hardware request mails the ribbon opens. It also covers the licence dialog refusing a
' file that fails its check, the online check with no server in reach, moving a licence file
' aside, the encrypted next-check date, and the edition read from an e-mail licence file. Private
' members are reached by reflection through Invoke. ShowMail wraps a ribbon call and returns the
' item of the one inspector that call opened; each test discards that item when done.
Imports System.Reflection
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Serienmail

''' <summary>Licence check at start and the licence dialog (frmLizenzUser, Ribbon's request mails, clsCheckLicense).</summary>
Public Class LicenseTests
    Inherits AddInTests
    Private Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        ' Only non-public instance methods are found; for a public or shared name GetMethod
        ' returns Nothing and the call fails.
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>The request mail a ribbon method displays (the inspector it opened), closed again by the caller.</summary>
    Private Shared Function ShowMail(method As String, ParamArray args As Object()) As Outlook.MailItem
        ' The count taken before the call identifies the new inspector. The method must open
        ' exactly one, and because Inspectors is 1-based, the new one sits at count + 1.
        Dim count = AddIn.App.Inspectors.Count
        Invoke(AddIn.Ribbon, method, args)
        Assert.Equal(count + 1, AddIn.App.Inspectors.Count)
        Return AddIn.App.Inspectors(count + 1).CurrentItem
    End Function

    <Fact>
    Public Sub StartLeavesTheDemoVersion()
        AddIn.WaitUntil(Function() pLicenseState <> 0)   ' set by the asynchronous check started at Startup
        ' Either state passes, since no server answers the check here; a Valid state would fail.
        Assert.Contains(pLicenseState, {enLicenseState.Demo, enLicenseState.NotValid})
    End Sub

    ''' <summary>The server is refused here, so the order asks for a licence file for the own address.</summary>
    <Fact>
    Public Sub OrderMailAsksTheLicenceAddressForTheEdition()
        ' The arguments are the address and the edition. The subject ends with the address, and
        ' the address is also stored in the EmailAddress user property.
        Dim mail = ShowMail("CreateEmailUserLicenseFile", "anwender@localhost", "SerienmailPro")
        Assert.Equal("info@zalraren.de", mail.To)
        Assert.Contains("SerienmailPro", mail.Subject)
        Assert.EndsWith("anwender@localhost", mail.Subject)
        Assert.Equal("anwender@localhost", mail.UserProperties("EmailAddress").Value)
        mail.Close(Outlook.OlInspectorClose.olDiscard)
    End Sub

    ''' <summary>The order text names the edition; the VAT line only for the EC domains.</summary>
    <Theory>
    <InlineData("kunde@firma.it", True)>
    <InlineData("kunde@firma.de", False)>
    Public Sub OrderBodyNamesTheEditionAndAsksEcCustomersForTheVatId(address As String, vat As Boolean)
        Dim mail = ShowMail("CreateEmailUserLicense", address, "SerienmailPro")
        Assert.Contains(String.Format(Serienmail.My.Resources.RibbonStrings.OrderText, "SerienmailPro"), mail.Body)
        ' Comparing the Boolean checks both directions: the VAT text must appear for the .it case
        ' and must be absent for the .de case.
        Assert.Equal(vat, mail.Body.Contains(Serienmail.My.Resources.RibbonStrings.VatText))
        mail.Close(Outlook.OlInspectorClose.olDiscard)
    End Sub

    <Fact>
    Public Sub HardwareRequestMailCarriesTheMacCodes()
        Assert.NotEmpty(clsFunctions.GetPhysicalMacAddresses())   ' else the hidden key's step shows a message box
        Using form As New frmLizenzUser
            ' GetHardwarecodes fills HardwareCodes and sets NewMail. Joined with ", ", the codes
            ' are what the subject must end with and what the MacAddress property must hold.
            Invoke(form, "GetHardwarecodes")
            Assert.True(form.NewMail)
            Dim codes = String.Join(", ", form.HardwareCodes)
            Dim mail = ShowMail("CreateEmailHardwareLicense", form.HardwareCodes, "Serienmail")
            Assert.EndsWith(codes, mail.Subject)
            Assert.Equal(codes, mail.UserProperties("MacAddress").Value)
            mail.Close(Outlook.OlInspectorClose.olDiscard)
        End Using
    End Sub

    ''' <summary>A loaded file that fails the check: not valid, Save disabled, the message names what was checked ({0} MAC, {1} own address).</summary>
    <Theory>
    <InlineData("SELVEVIK_Lizenz.xml", "<LicenseFile><Lizenznehmer>M</Lizenznehmer><Ort>O</Ort><Version>200</Version><Lizenzcode id=""{0}"">00</Lizenzcode></LicenseFile>", "{0}")>
    <InlineData("SELVEVIK_Lizenz_Email.xml", "<LicenseFileEmail><Lizenznehmer>M</Lizenznehmer><Ort>O</Ort><Version>200</Version><Lizenzcodes><Lizenzcode Email=""{1}"">00</Lizenzcode></Lizenzcodes></LicenseFileEmail>", "{1}")>
    <InlineData("SELVEVIK_Lizenz_Email.xml", "<LicenseFileEmail><Lizenznehmer>M</Lizenznehmer><Ort>O</Ort><Version>200</Version><Lizenzcodes><Lizenzcode Email=""x@anders.example"">00</Lizenzcode></Lizenzcodes></LicenseFileEmail>", "{1}")>
    Public Sub LicenceFileFailingTheCheckIsRefused(name As String, xml As String, named As String)
        ' values(0) is the first physical MAC address and values(1) the session's own address.
        ' String.Format fills {0} and {1} from them, both in the file's XML and in the expected
        ' message part.
        Dim values = {clsFunctions.GetPhysicalMacAddresses().FirstOrDefault(), "anwender@localhost"}
        Dim file = Path.Combine(AddIn.Folder, name)
        ' Every case carries the licence code 00. The first file names this machine's MAC, the
        ' second the own address, and the third another address.
        IO.File.WriteAllText(file, String.Format(xml, values))
        Using form As New frmLizenzUser
            ' The private field is set directly before CheckLicenseFromFile is invoked, which
            ' checks the file named there.
            GetType(frmLizenzUser).GetField("_LicenseFilenameLoaded", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, file)
            Invoke(form, "CheckLicenseFromFile")
            Assert.False(form.chkGueltig.Checked)
            Assert.False(form.btnSave.Enabled)
            ' _ErrorLicenseFile holds the check's message, and it must contain the MAC or the
            ' address the case formatted in.
            Assert.Contains(String.Format(named, values), CStr(GetType(frmLizenzUser).GetField("_ErrorLicenseFile", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)))
        End Using
    End Sub

    <Fact>
    Public Sub OnlineCheckThatCannotReachTheServerLeavesTheLicenceUnchecked()
        ' The state is read before the form opens, so the assertions can show that the failed
        ' check left it as it was.
        Dim state = pLicenseState
        Using form As New frmCheckAzureFunction With {.Email = "anwender@localhost"}
            form.Show()
            AddIn.WaitUntil(Function() form.tboErgebnis.Text <> "")   ' the check runs asynchronously
            Assert.NotEmpty(form.tboErgebnis.Text)
            Assert.Equal(state, pLicenseState)
            Assert.NotEqual(enLicenseState.Valid, pLicenseState)
            ' After the failed check, no next-check date is stored under the next-check key.
            Assert.Equal("", clsFunctions.GetVBSetting(clsFunctions.GetRegKeyNextCheck()))
            ' OK is clicked through its handler with the button as sender; after the failed check
            ' the dialog result stays something other than OK.
            Invoke(form, "btnOK_Click", form.btnOK, EventArgs.Empty)
            Assert.NotEqual(DialogResult.OK, form.DialogResult)
        End Using
    End Sub

    ''' <summary>The move the set-aside key makes once the user agrees (the question itself is a message box).</summary>
    <Fact>
    Public Sub SetAsideMovesTheLicenceFileToSaveXml()
        Dim file = Path.Combine(AddIn.Folder, "SELVEVIK_Lizenz.xml")
        IO.File.WriteAllText(file, "<LicenseFile />")
        Dim license As New clsCheckLicense With {.LicenseFileHardware = file}
        ' MoveFile returns Nothing on success. After the move the licence file no longer counts as
        ' present, and it exists under the _Save.xml name.
        Assert.Null(clsFunctions.MoveFile(license.LicenseFileHardware, license.LicenseFileHardware.Replace(".xml", "_Save.xml")))
        Assert.False(license.ExistsLicenseFileHardware())
        Assert.True(IO.File.Exists(Path.Combine(AddIn.Folder, "SELVEVIK_Lizenz_Save.xml")))
        ' The source is gone by now, so this second move fails, and the failure comes back as a
        ' value.
        Assert.NotNull(clsFunctions.MoveFile(file, file.Replace(".xml", "_Save.xml")))   ' reported, not thrown
    End Sub

    ''' <summary>The NextCheck grace date survives the encryption only up to NextCheckInDays (7) + 2 days ahead; a changed text gives none.</summary>
    <Theory>
    <InlineData(0, True)>
    <InlineData(9, True)>
    <InlineData(10, False)>
    Public Sub NextCheckDateIsKeptOnlyWithinTheCheckInterval(days As Integer, kept As Boolean)
        ' Worked edge: 9 days ahead still decodes to its date, while 10 days is one past the limit
        ' and decodes to Date.MinValue.
        Dim encrypted = clsFunctions.GetNextCheckStringEncrypted(Today.AddDays(days))
        ' The date must not appear in plain yyyy-MM-dd form inside the encrypted text.
        Assert.DoesNotContain(Today.AddDays(days).ToString("yyyy-MM-dd"), encrypted)
        ' A fresh clsCheckLicense is enough because the decoding method is called on its own
        ' through reflection.
        Assert.Equal(If(kept, Today.AddDays(days), Date.MinValue), Invoke(New clsCheckLicense, "GetDateFromUserSettingsStringEncrypted", encrypted))
        Assert.Equal(Date.MinValue, Invoke(New clsCheckLicense, "GetDateFromUserSettingsStringEncrypted", "A" & encrypted))
    End Sub

    <Theory>
    <InlineData("P", 1)>
    <InlineData("p", 1)>
    <InlineData("S", 0)>
    Public Sub EditionPOfALicenceFileIsPro(edition As String, expected As Integer)
        Dim file = Path.Combine(AddIn.Folder, "SELVEVIK_Lizenz_Email.xml")
        ' The file holds only Version and Edition, and reading it must still succeed. "P" and "p"
        ' both give edition 1 and "S" gives 0, so the letter is compared without regard to case.
        IO.File.WriteAllText(file, "<LicenseFileEmail><Version>200</Version><Edition>" & edition & "</Edition></LicenseFileEmail>")
        Dim license As New clsCheckLicense With {.LicenseFileEmail = file}
        Assert.True(license.GetLicenseEmailInformation())
        Assert.Equal(expected, license.EditionType)
    End Sub
End Class

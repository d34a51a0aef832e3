Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.IO.IsolatedStorage
Imports System.Management
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Stateless set of Shared helpers with no fields beyond constants, so its methods can be called in
''' any order. The state they touch lives outside the class: the running Outlook instance of the
''' add-in, the VB settings area in the registry, the local file system and WMI, and the license
''' values that CheckLicense writes.
''' </summary>
Public Class clsFunctions

#Region " ***************************** Konstanten ***************************** "
    ' ****************************************************************************************************
    ' ****************************************** Konstanten **********************************************
    ' ****************************************************************************************************

    Private Const _cPercent As String = "%"

    ''' <summary>
    ''' Passed as the application-name argument of GetSetting, SaveSetting and DeleteSetting, so it
    ''' forms the upper registry level for every stored setting; changing it makes values saved
    ''' earlier unreachable.
    ''' </summary>
    Private Const _cDeveloper As String = "ZalraRen"
    ''' <summary>
    ''' Used both as the section name below that registry level and as the caption of the message
    ''' boxes shown by AskUser and AskUserWithCancel.
    ''' </summary>
    Private Const _cApplicationName As String = "Serienmail"

    ' *** Schlüsselnamen, die in der Registry geschrieben werden
    Private Const _cRegKeyEmailAddress As String = "EmailAddress"

    ''' <summary>
    ''' These constants are value names inside the settings section, handed out through the
    ''' GetRegKey accessors; renaming one means a lookup under the new name no longer finds a value
    ''' stored under the old one.
    ''' </summary>
    Private Const _cRegKeyLizenznehmer As String = "Lizenznehmer"
    Private Const _cRegKeyOrt As String = "Ort"
    Private Const _cRegKeyVersion As String = "Version"
    Private Const _cRegKeyEdition As String = "Edition"
    Private Const _cRegKeyEditionValidTo As String = "EditionValidTo"
    Private Const _cRegKeyNextCheck As String = "NextCheck"

    Private Const _cRegKeyEmailLicenseCode As String = "LicenseCode"
    Private Const _cRegKeyEmailHeader As String = "EmailHeader"

    Private Const _cManufacturer As String = "ZalraRen"

    ''' <summary>
    ''' Returned by GetNextCheckInDays as the interval, in days, between license checks.
    ''' </summary>
    Private Const _cNextCheckInDays As Integer = 7


#End Region

#Region " ******************************* Registry ***************************** "
    ' ****************************************************************************************************
    ' ******************************** Registry **********************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert den Namen des Software-Erstellers
    ''' </summary>
    ''' <returns>Name des Software-Erstellers</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDeveloper() As String
        GetDeveloper = _cDeveloper
    End Function

    ''' <summary>
    ''' liefert den Namen der Anwendung
    ''' </summary>
    ''' <returns>
    ''' Name der Anwendung
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function GetApplicationName() As String
        GetApplicationName = _cApplicationName
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels zur Versionsinformation der Serienmail-EXE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyEmailAddress() As String
        ' Whatever the summary says, the name returned here is EmailAddress, the value name under
        ' which an e-mail address is stored.
        GetRegKeyEmailAddress = _cRegKeyEmailAddress
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels des Lizenzierungscodes
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyLicenseCode() As String
        GetRegKeyLicenseCode = _cRegKeyEmailLicenseCode
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels des nächsten zu prüfenden Datums
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyNextCheck() As String
        GetRegKeyNextCheck = _cRegKeyNextCheck
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels des Lizenznehmers
    ''' </summary>
    ''' <returns>Namen des Schlüssels des Lizenznehmers</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyLizenznehmer() As String
        GetRegKeyLizenznehmer = _cRegKeyLizenznehmer
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels des Ortes
    ''' </summary>
    ''' <returns>Name des Schlüssels des Ortes</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyOrt() As String
        GetRegKeyOrt = _cRegKeyOrt
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels für die Versionsinformation
    ''' </summary>
    ''' <returns>Name des Schlüssels für die Versionsinformation</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyVersion() As String
        GetRegKeyVersion = _cRegKeyVersion
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels der Lizenzart (Premium/Classic)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyEdition() As String
        GetRegKeyEdition = _cRegKeyEdition
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels der Gültigkeit der Lizenz (Datum)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyEditionValidTo() As String
        GetRegKeyEditionValidTo = _cRegKeyEditionValidTo
    End Function

    ''' <summary>
    ''' liefert den Namen des Schlüssels des Header zur Überprüfung der Gültigkeit der Lizenz (Base64-Codiert)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRegKeyEmailHeader() As String
        GetRegKeyEmailHeader = _cRegKeyEmailHeader
    End Function

    ''' <summary>
    ''' liefert die Anzahl der Tage bis zur nächsten Lizenzprüfung
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNextCheckInDays() As Integer
        GetNextCheckInDays = _cNextCheckInDays
    End Function


#End Region

#Region " ******************************* FileExists *************************** "
    ' ****************************************************************************************************
    ' ************************************************************ FileExists ****************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' fragt den Benutzer
    ''' </summary>
    ''' <param name="Question"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AskUser(ByVal Question As String) As System.Windows.Forms.DialogResult
        ' No is the default button, so pressing Enter answers No; AskUserWithCancel uses the same
        ' caption, icon and default but adds a Cancel button.
        Dim Result As DialogResult

        ' ***** abfragen
        Result = MessageBox.Show(Question, _cApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        AskUser = Result
    End Function

    ''' <summary>
    ''' fragt den Benutzer
    ''' </summary>
    ''' <param name="Question"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AskUserWithCancel(ByVal Question As String) As System.Windows.Forms.DialogResult
        ' ***** abfragen
        Return MessageBox.Show(Question, _cApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
    End Function

    ''' <summary>
    ''' liefert die Dateinamenerweiterung zu einem Dateinamen ohne den Punkt
    ''' </summary>
    ''' <param name="Filename">
    ''' Dateiname
    ''' </param>
    ''' <returns>
    ''' Dateinamenerweiterung ohne "." oder Nothing
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function GetExtensionFromFilename(Filename As String) As String
        ' Nothing is returned for an empty name, and a name without an extension yields an empty
        ' string because Path.GetExtension returns "" there; for example "Liste.xlsx" gives "xlsx"
        ' and "Liste" gives "".
        Dim strExtensionWithoutPoint As String = Nothing

        If Filename.Length > 0 Then
            ' ***** Dateinamenerweiterung bestimmen
            strExtensionWithoutPoint = Path.GetExtension(Filename)

            ' Path.GetExtension keeps the leading dot, which is stripped here so that callers such
            ' as GetWorkbookFileFormat can compare against bare extensions like "xlsm".
            If strExtensionWithoutPoint.StartsWith(".") Then
                strExtensionWithoutPoint = strExtensionWithoutPoint.Substring(1)
            End If
        End If

        GetExtensionFromFilename = strExtensionWithoutPoint
    End Function

    ''' <summary>
    ''' liefert den Dateinamen ohne den Verzeichnisnamen
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <returns>der Dateiname ohne Verzeichnis</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileNameWithoutDirectory(Filename As String) As String
        ' FileInfo only parses the path here and the file need not exist, so "C:\Daten\Liste.xlsx"
        ' yields "Liste.xlsx".
        Dim fi As System.IO.FileInfo
        fi = New System.IO.FileInfo(Filename)
        Return fi.Name
    End Function
#End Region

#Region " ******************************* Strings ****************************** "
    ' ****************************************************************************************************
    ' ********************************* Strings **********************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' schneidet Zeichen von rechts ab
    ''' </summary>
    ''' <param name="Expression">der Ausdruck, von dem gekürzt werden soll</param>
    ''' <param name="Characters">die zu entfernenden Zeichen</param>
    ''' <returns>der gekürzte Text</returns>
    Public Shared Function CutRightCharacters(Expression As String, Characters As String) As String
        Dim CutExpression As String

        ' Only the length of Characters decides how much is removed; the characters themselves are
        ' not compared. ("Bericht.xlsx", ".xlsx") gives "Bericht", and ("Bericht.xlsx", "abc")
        ' gives "Bericht.x". An Expression that is not longer than Characters comes back
        ' unchanged.
        If Expression.Length > Characters.Length Then
            CutExpression = Expression.Substring(0, Expression.Length - Characters.Length)
        Else
            CutExpression = Expression
        End If

        Return CutExpression
    End Function

#End Region

#Region " ****************************** ConnectionString ********************** "
    ' ****************************************************************************************************
    ' ************************************ ConnectionString **********************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert die ConnectionString
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetConnectionString(Filename As String) As String
        ' Nothing is returned for an empty file name; otherwise the string always targets the ACE
        ' OLE DB 12.0 provider, and the Extended Properties part depends on the workbook format.
        Dim ConnectionString As String = Nothing
        Dim FileFormat As enWorkbookFileFormat

        If Filename.Length > 0 Then
            ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Filename

            ' Example: "C:\Daten\Adressen.xlsm" maps to Xlsm and ends in ;Extended
            ' Properties="Excel 12.0 Macro;HDR=YES"; where HDR=YES makes the first sheet row
            ' supply the column names.
            FileFormat = GetWorkbookFileFormat(Filename)

            Select Case FileFormat
                ' Binary .xlsb and older .xls files share the plain "Excel 12.0" setting; since
                ' GetWorkbookFileFormat only returns these four formats, one of the branches
                ' always applies.
                Case enWorkbookFileFormat.Xlsb, enWorkbookFileFormat.Xls
                    ConnectionString = ConnectionString + ";Extended Properties=""Excel 12.0;HDR=YES"";"
                Case enWorkbookFileFormat.Xlsx
                    ConnectionString = ConnectionString + ";Extended Properties=""Excel 12.0 Xml;HDR=YES"";"
                Case enWorkbookFileFormat.Xlsm
                    ConnectionString = ConnectionString + ";Extended Properties=""Excel 12.0 Macro;HDR=YES"";"
            End Select
        End If

        Return ConnectionString
    End Function

    ''' <summary>
    ''' liefert die Connection String zur Verbindung mit SQL-Server
    ''' </summary>
    ''' <param name="Password"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetConnectionstringSqlServer(Password As String) As String
        Dim striConnectionstring As String

        ' SqlConnectionStringBuilder assembles the key/value pairs and quotes values that contain
        ' separators such as ";", so the password can be inserted verbatim without manual
        ' escaping.
        With New Data.SqlClient.SqlConnectionStringBuilder
            .DataSource = "licensesql.example"
            .InitialCatalog = "Lizenzen"
            .UserID = "SrmReader"
            .Password = Password
            striConnectionstring = .ConnectionString
        End With

        Return striConnectionstring
    End Function
#End Region

#Region " ************************************ WorkbookFileFormat **************"
    ' ****************************************************************************************************
    ' ************************************ WorkbookFileFormat ********************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert anhand des Dateinamens das Tabellen-Dateiformat
    ''' </summary>
    ''' <param name="Filename">Dateiname</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetWorkbookFileFormat(Filename As String) As enWorkbookFileFormat
        ' Select Case on the bare extension from GetExtensionFromFilename; anything not listed,
        ' including an empty extension, is treated as Xlsx.
        Dim FileExtension As String = Nothing

        ' ***** Dateinamenerweiterung ermitteln
        FileExtension = GetExtensionFromFilename(Filename)

        Select Case LCase(FileExtension)
            Case "xls"
                GetWorkbookFileFormat = enWorkbookFileFormat.Xls
            Case "xlsb"
                GetWorkbookFileFormat = enWorkbookFileFormat.Xlsb
            Case "xlsm"
                GetWorkbookFileFormat = enWorkbookFileFormat.Xlsm
            Case "xlsx"
                GetWorkbookFileFormat = enWorkbookFileFormat.Xlsx
            Case Else
                GetWorkbookFileFormat = enWorkbookFileFormat.Xlsx
        End Select

    End Function

#End Region


#Region " *************************** Email ******************************** "
    ' ****************************************************************************************************
    ' ************************************************************ Email *********************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' prüft, ob die Emailadresse syntaktisch korrekt ist
    ''' </summary>
    ''' <param name="emailAddress">zu prüfende Emailadresse</param>
    ''' <returns>Status: korrekt: TRUE, inkorrekt: FALSE</returns>
    Public Shared Function IsValidEMailAddress(ByVal emailAddress As String) As Boolean
        Return Regex.IsMatch(emailAddress, "^[a-zA-Zäüöß0-9.!#$%&'*+\/=?^_`{|}~-]+@[a-zA-Zäüöß0-9](?:[a-zA-Zäüöß0-9-]{0,61}[a-zA-Zäüöß0-9])?(?:\.[a-zA-Zäüöß0-9](?:[a-zA-Zäüöß0-9-]{0,61}[a-zA-Zäüöß0-9])?)*$")
    End Function

    ''' <summary>
    ''' schneidet mittels RegEx aus einem Text eine Emailadresse heraus, wenn sie als erster Ausdruck enthalten ist
    ''' </summary>
    ''' <param name="Expression"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEmailAddressFromExpressionByRegEx(Expression As String) As String
        ' Stays Nothing when the text holds no match.
        Dim EmailAddress As String = Nothing
        Dim regexExtractEmailAddress As String
        Dim mcEmailAddress As MatchCollection

        ' ***** RegEx auf eine Emailadressensuche aus Text setzen
        regexExtractEmailAddress = "[a-zA-Zäüöß0-9.!#$%&'*+\/=?^_`{|}~-]+@[a-zA-Zäüöß0-9](?:[a-zA-Zäüöß0-9-]{0,61}[a-zA-Zäüöß0-9])?(?:\.[a-zA-Zäüöß0-9](?:[a-zA-Zäüöß0-9-]{0,61}[a-zA-Zäüöß0-9])?)*"
        mcEmailAddress = Regex.Matches(Expression, regexExtractEmailAddress, RegexOptions.IgnoreCase)

        ' Only the first match is used; any further addresses in the text are ignored.
        If mcEmailAddress.Count > 0 Then
            EmailAddress = mcEmailAddress(0).ToString
        End If

        Return EmailAddress
    End Function

    ''' <summary>
    ''' wenn möglich, wird eine Emailadresse aus einem Ausdruck mit beliebigem Text bis zum ersten Leerzeichen davor gelöst
    ''' </summary>
    ''' <param name="Expression">der Ausdruck</param>
    ''' <returns>Emailadresse oder Original-Ausdruck, wenn keine Emailadresse vorhanden ist</returns>
    Public Shared Function GetEmailAddressFromExpression(Expression As String) As String
        ' The result starts as the untouched Expression, so every path that finds no usable
        ' address returns the input as given, including Nothing and "".
        Dim EmailAddress As String = Nothing
        Dim AtIndex As Integer
        Dim LastDotIndex As Integer
        Dim SpaceBeforeAt As Integer
        Dim SpaceAfterAt As Integer

        ' ***** als Standardrückgabewert den Originalausdruck setzen
        EmailAddress = Expression

        If Not String.IsNullOrEmpty(Expression) Then
            ' *** sicherstellen, dass der Ausdruck mindestens 6 Zeichen hat
            If Expression.Length >= 6 Then
                ' "@"-Index ermitteln
                AtIndex = Expression.IndexOf("@")

                ' ".com"-Startposition ermitteln
                LastDotIndex = Expression.LastIndexOf(".")

                ' *** Emailadressen mit weniger als 6 Zeichen ignorieren
                If AtIndex >= 1 And LastDotIndex >= AtIndex + 2 And LastDotIndex <= Expression.Length - 3 Then
                    ' *** Leerzeichen links und rechts vom "@"-Zeichen suchen
                    SpaceBeforeAt = Expression.Substring(0, AtIndex + 1).LastIndexOf(" ")
                    ' The left substring includes the "@" and the right one starts just after it,
                    ' so SpaceBeforeAt is an index into Expression while SpaceAfterAt is an offset
                    ' counted from AtIndex + 1.
                    SpaceAfterAt = Expression.Substring(AtIndex + 1).IndexOf(" ")

                    ' ***** generell rechts vom "@"-Zeichen suchen
                    ' ***** die Adresse beginnt links vom letzten Leerzeichen links - soweit vorhanden - bis zum ersten Leerzeichen rechts - soweit vorhanden -

                    If SpaceBeforeAt >= 0 Then
                        If SpaceAfterAt >= 0 Then
                            EmailAddress = Expression.Substring(SpaceBeforeAt + 1, SpaceAfterAt + AtIndex + 1 - SpaceBeforeAt).Trim
                        Else
                            EmailAddress = Expression.Substring(SpaceBeforeAt + 1).Trim
                        End If
                    Else
                        If SpaceAfterAt >= 0 Then
                            EmailAddress = Expression.Substring(0, AtIndex + SpaceAfterAt + 1).Trim
                        End If
                    End If
                End If
            End If
        End If

        Return EmailAddress
    End Function
#End Region

#Region " ************************************** Placeholder *******************"
    ' ****************************************************************************************************
    ' ********************************************************* Placeholder ******************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' gibt für einen Linkplatzhalter als "Link.." die Zahl aus dem Namen zurück
    ''' </summary>
    ''' <param name="Placeholdername">Platzhaltername</param>
    ''' <returns>Nummer oder 0, wenn keine Zahl im Namen enthalten ist</returns>
    Public Shared Function GetLinkNumber(Placeholdername As String) As Integer
        ' Number starts at 0, which is returned for names of four characters or fewer. The first
        ' four characters are skipped without checking that they read "Link", so "Link12" gives
        ' 12, "LinkA" gives 0, and because TryParse accepts a sign, "Link-3" gives -3.
        Dim Number As Integer

        ' ***** Länge des Namens prüfen, die Zeichenkette "Link" wird übersprungen und aus dem Rest die Zahl gezogen
        If Placeholdername.Length > "Link".Length Then
            ' ***** wenn keine Zahl herausgelöst werden konnte, 0 zurücksetzen
            If Integer.TryParse(Placeholdername.Substring("Link".Length), Number) = False Then
                Number = 0
            End If
        End If

        Return Number
    End Function

#End Region

#Region " *********************************** Outlook (Office 365) *************"
    ' ****************************************************************************************************
    ' ************************************************************ Outlook *******************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert Informatione, ob Outlook offline ist
    ''' </summary>
    ''' <returns>Offline: TRUE, Online: FALSE</returns>
    Public Shared Function IsOutlookOffline() As Boolean
        ' Reads the Offline flag of the MAPI namespace of the Outlook instance hosting the add-in;
        ' Outlook is asked again on every call.
        IsOutlookOffline = Globals.ThisAddIn.Application.GetNamespace("MAPI").Offline
    End Function

#End Region

#Region " *********************************** FileExists ******************************** "
    ' ****************************************************************************************************
    ' ************************************************************ FileExists ****************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' prüft die Existenz der Datei
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <returns>vorhanden: TRUE, nicht vorhanden: FALSE</returns>
    ''' <remarks></remarks>
    Public Shared Function FileExists(ByVal Filename As String) As Boolean
        ' An empty name gives False without touching the file system. Any exception, such as the
        ' one from .Length on Nothing, is also turned into False, so the method never throws.
        FileExists = True
        Try
            If Filename.Length > 0 Then
                FileExists = File.Exists(Filename)
            Else
                FileExists = False
            End If
        Catch ex As Exception
            FileExists = False
        End Try
    End Function

#End Region

#Region " *********************************** GetFirstProcessorID ******************************** "
    ' ****************************************************************************************************
    ' ************************************************************ GetFirstProcessorID *******************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert die erste Prozessor-ID zurück
    ''' </summary>
    ''' <returns>erste Prozessor-ID</returns>
    Public Shared Function GetFirstProcessorID() As String
        ' Stays Nothing when WMI returns no processor.
        Dim Value As String = Nothing
        Dim Expression As String
        Dim Searcher As ManagementObjectSearcher
        Dim Collection As ManagementObjectCollection

        Dim Counter As Integer = 0

        ' ***** WMI-Abfrage definieren
        Expression = "SELECT ProcessorID FROM Win32_Processor"

        ' ***** Searcher und Collection initialisieren
        Searcher = New ManagementObjectSearcher(Expression)
        ' Get runs the WMI query on the local machine's default namespace, and each result object
        ' carries only the ProcessorID property named in the SELECT.
        Collection = Searcher.Get()

        For Each MO As ManagementObject In Collection
            For Each Prop As System.Management.PropertyData In MO.Properties
                ' A property whose Value is Nothing makes ToString throw; the exception is
                ' swallowed, so Value keeps whatever an earlier iteration stored.
                Try
                    If Counter = 0 Then
                        ' Eigenschaft und Wert schreiben
                        Value = Prop.Value.ToString()
                    End If
                Catch ex As Exception
                    ' nichts tun
                End Try
            Next
        Next

        ' bereinigen

        Collection.Dispose()
        ' Both WMI objects are released after the loops; Value already holds a plain string and
        ' stays valid.
        Searcher.Dispose()

        ' Wert zurückgeben
        GetFirstProcessorID = Value

    End Function

    ''' <summary>
    ''' liefert die erste MAC-Adresse des ersten Netzwerkadapters zurück
    ''' </summary>
    ''' <returns>erste MAC-Adresse</returns>
    Public Shared Function GetFirstMacAddress() As String
        ' Same approach as GetFirstProcessorID, but only adapters flagged PhysicalAdapter=True are
        ' queried; Nothing is returned when none is found.
        Dim Value As String = Nothing
        Dim Expression As String
        Dim Searcher As ManagementObjectSearcher
        Dim Collection As ManagementObjectCollection

        Dim Counter As Integer = 0
        Dim Replace As String = ":"
        Dim ReplaceBy As String = "-"

        ' ***** WMI-Abfrage definieren
        Expression = "SELECT MACAddress FROM Win32_Networkadapter " &
                           "WHERE PhysicalAdapter=True"


        ' ***** Searcher und Collection initialisieren
        Searcher = New ManagementObjectSearcher(Expression)
        Collection = Searcher.Get()

        For Each MO As ManagementObject In Collection
            For Each Prop As System.Management.PropertyData In MO.Properties
                Try
                    ' Colons become hyphens, so "AA:BB:CC:DD:EE:FF" is returned as
                    ' "AA-BB-CC-DD-EE-FF". An adapter without a MAC address has a Nothing value,
                    ' which throws in ToString and is skipped by the Catch.
                    If Counter = 0 Then
                        ' Eigenschaft und Wert schreiben
                        Value = Prop.Value.ToString.Replace(Replace, ReplaceBy)
                    End If
                Catch ex As Exception
                    ' nichts tun
                End Try
            Next
        Next

        ' bereinigen

        Collection.Dispose()
        Searcher.Dispose()

        ' Wert zurückgeben
        GetFirstMacAddress = Value

    End Function


    ''' <summary>
    ''' liefert eine Sammlung von physikalischen MAC-Adressen zurück
    ''' </summary>
    ''' <returns>Sammlung physikalischer MAC-Adressen</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPhysicalMacAddresses() As List(Of String)
        ' Collects the MAC address of every physical adapter in the order WMI returns them, with
        ' the colons removed; this format differs from the hyphenated one of GetFirstMacAddress,
        ' so values from the two must not be compared directly.
        Dim Expression As String
        Dim Searcher As ManagementObjectSearcher
        Dim Collection As ManagementObjectCollection
        Dim lstMacAddress As List(Of String)

        ' ***** WMI-Abfrage definieren
        Expression = "SELECT MACAddress FROM Win32_Networkadapter " &
                           "WHERE PhysicalAdapter=True"


        ' ***** Searcher und Collection initialisieren
        Searcher = New ManagementObjectSearcher(Expression)
        Collection = Searcher.Get()
        ' The list is created before the loop, so callers receive an empty list rather than
        ' Nothing when WMI finds no adapter.
        lstMacAddress = New List(Of String)

        For Each MO As ManagementObject In Collection
            For Each Prop As System.Management.PropertyData In MO.Properties
                Try
                    ' "AA:BB:CC:DD:EE:FF" is stored as "AABBCCDDEEFF". Nothing values throw in
                    ' ToString and are left out by the Catch, and duplicates are kept.
                    lstMacAddress.Add(Prop.Value.ToString.Replace(":", String.Empty))
                Catch ex As Exception
                    ' nichts tun
                End Try
            Next
        Next

        ' bereinigen

        Collection.Dispose()
        Searcher.Dispose()

        ' Sammlung zurückgeben
        GetPhysicalMacAddresses = lstMacAddress

    End Function

#End Region

#Region " ************************************ Excel *********************************************"
    ' ****************************************************************************************************
    ' ****************************************** Excel ***************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' wandelt einen Datumswert aus Excel in ein standardisiertes Format um
    ''' </summary>
    ''' <param name="Value">Tabellenwert als Datum</param>
    ''' <returns>eindeutiges Datum (dd.mm.yyyy) oder Nothing</returns>
    Public Shared Function CheckExcelDateValue(Value As String) As String
        ' IsDate and CDate parse with the current culture, and the patterns "d", "t" and "T" below
        ' also come from that culture, so the text differs between, for example, German and
        ' English settings.
        Dim DateTimeValue As DateTime
        Dim Frmt As String

        If IsDate(Value) Then
            DateTimeValue = CDate(Value)

            ' A value at exactly midnight counts as a pure date and gets the short date pattern,
            ' so a genuine time of 00:00:00 is also shown as a date only.
            If DateTimeValue.Hour = 0 And DateTimeValue.Minute = 0 And DateTimeValue.Second = 0 Then
                Frmt = DateTimeValue.Date.ToString("d")
            Else
                ' Time-only Excel cells arrive on 1899-12-30, day 0 of the OLE Automation date
                ' scale, so they are shown as a time only: "t" when the seconds are 0, giving
                ' 14:30, and "T" with seconds otherwise.
                If (DateTimeValue.Year = 0 And DateTimeValue.Month = 0 And DateTimeValue.Day = 0) Or
                    DateTime.Compare(DateTimeValue.Date, New DateTime(1899, 12, 30)) = 0 Then
                    If DateTimeValue.Second = 0 Then
                        Frmt = DateTimeValue.ToString("t")
                    Else
                        Frmt = DateTimeValue.ToString("T")
                    End If
                Else
                    ' Date and time are both present, so the full default text of the current
                    ' culture is returned.
                    Frmt = DateTimeValue.ToString()
                End If
            End If
        Else
            ' Text that cannot be read as a date yields Nothing.
            Frmt = Nothing
        End If

        Return Frmt
    End Function

    ''' <summary>
    ''' wandelt einen Wahrheitswert aus Excel in ein standardisiertes Format um
    ''' </summary>
    ''' <param name="Value">Tabellenwert als Wahrheitswert</param>
    ''' <returns>ja oder nein oder Nothing</returns>
    Public Shared Function CheckExcelBooleanValue(Value As String) As String
        Dim strYes As String
        Dim strNo As String

        ' The yes and no texts come from the localized resources, so the output language follows
        ' the resource culture.
        strYes = My.Resources.clsFunctionsStrings.Yes
        strNo = My.Resources.clsFunctionsStrings.No

        If Not String.IsNullOrEmpty(Value) Then
            ' The compare ignores case, so "TRUE" and "true" give the yes text. Any other
            ' non-empty value, including "False", "0" or "1", gives the no text, and Nothing or ""
            ' gives Nothing.
            If String.Compare(Value, "True", True) = 0 Then
                CheckExcelBooleanValue = strYes
            Else
                CheckExcelBooleanValue = strNo
            End If
        Else
            CheckExcelBooleanValue = Nothing
        End If
    End Function

#End Region

#Region " *************************** Directory ***************************** "
    ' ****************************************************************************************************
    ' ******************************************************** Directory *********************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' Überprüft die Existenz des Verzeichnisses
    ''' </summary>
    ''' <param name="DirectoryPath">zu prüfendes Verzeichnis</param>
    Public Shared Function DirectoryExists(DirectoryPath As String) As Boolean
        Dim ErrorMessage As String

        ' Wird als Rückgabe True übergeben, wir nur geprüft, ob das Verzeichnis exisitert, 
        ' oder ggf. angelegt (wenn noch nicht vorhanden).

        ErrorMessage = My.Resources.clsFunctionsStrings.ErrorDirectory

        ' The result is True whenever the directory exists or could be created; failures surface
        ' as exceptions, not as a False return.
        DirectoryExists = True

        Try
            ' CreateDirectory also creates any missing parent folders along the path.
            If Not Directory.Exists(DirectoryPath) Then
                ' ggf. das Verzeichnis anlegen
                Directory.CreateDirectory(DirectoryPath)
            End If
        Catch ex As System.IO.IOException
            ' An IOException is replaced by a new exception with the localized message and the
            ' path filled in. Any other exception is rethrown as a new Exception that carries only
            ' the original message text.
            DirectoryExists = False
            ' Ausnahmebehandlung: Anlegen des Verzeichnisses
            Throw New Exception(ErrorMessage.Replace(_cPercent, DirectoryPath))
        Catch ex As Exception
            ' Ausnahmebehandlung: allgemeiner Objektfehler
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " *********************************** GetFolderCommonApplicationData *************"
    ' ****************************************************************************************************
    ' ********************************************************* GetFolderCommonApplicationData ***********
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert den Pfad zu den allgemeinen Anwendungsdaten
    ''' </summary>
    ''' <returns>Pfad</returns>    
    Public Shared Function GetFolderCommonApplicationData() As String

        ' CommonApplicationData is the machine-wide data folder shared by all users, ProgramData
        ' on current Windows.
        GetFolderCommonApplicationData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

    End Function

#End Region

#Region " ********************************** ApplicationData *****************************"
    ' ****************************************************************************************************
    ' ****************************************** ApplicationData *****************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert das ApplicaitonData-Verzeichnis
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFolderApplicationData() As String
        ' ApplicationData is the roaming folder of the current user, unlike the machine-wide
        ' folder above.
        GetFolderApplicationData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    End Function

#End Region

#Region " ********************************** DirectoryOfAssembly *************************"
    ' ****************************************************************************************************
    ' ********************************************* DirectoryOfAssembly **********************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert das Speicherverzeichnis des Assembly
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDirectoryOfAssembly() As String
        Dim CodeBase As String

        CodeBase = System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase

        ' Local path: the prefix is removed and GetDirectoryName turns "C:/Addin/x.dll" into
        ' "C:\Addin".
        If CodeBase.StartsWith("file:///") Then
            GetDirectoryOfAssembly = Path.GetDirectoryName(CodeBase.Replace("file:///", String.Empty))
        ElseIf CodeBase.StartsWith("file://") Then
            GetDirectoryOfAssembly = Path.GetDirectoryName(CodeBase.Replace("file://", "//"))
        Else
            ' Any other form is returned unchanged, file name included.
            GetDirectoryOfAssembly = CodeBase
        End If
    End Function

#End Region

#Region " *********************************** MyDocuments ********************************"
    ' ****************************************************************************************************
    ' ********************************** MyDocuments *****************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert den lokalisierten Pfad für "Eigene Dateien"
    ''' </summary>
    ''' <returns> Pfad zu "Eigene Dateien"</returns>
    Public Shared Function GetFolderMyDocuments() As String
        ' Personal is the user's Documents folder; GetPersonalFolder returns the same path.
        GetFolderMyDocuments = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    End Function

    ''' <summary>
    ''' liefert den Pfad für "Benutzer-Profil"
    ''' </summary>
    ''' <returns>Pfad zu "Benutzer-Profil"</returns>
    Public Shared Function GetFolderUserProfile() As String
        ' UserProfile is the root folder of the current user's profile.
        GetFolderUserProfile = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
    End Function

#End Region

#Region " *********************************** OutlooK-Version ********************************"
    ' ****************************************************************************************************
    ' ********************************** Outlook-Version *************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert die Outlook-Versionsnummer vom Hauptwert
    ''' </summary>
    ''' <returns>Hauptwert der Outlook-Versionsnummer aus 15.0.1.1 => 15</returns>
    Public Shared Function GetOutlookVersion() As Integer
        Dim Pos As Integer
        Dim OutlookVersion As Integer

        ' ***** Punkt suchen
        Pos = Globals.ThisAddIn.Application.Version.IndexOf(".")

        ' Only the part before the first dot is parsed, so "16.0.0.1234" gives 16. A version
        ' without a dot, or with a non-numeric major part, leaves OutlookVersion at 0.
        If Pos >= 0 Then
            ' The return value of TryParse is not needed because it sets OutlookVersion to 0
            ' itself when parsing fails.
            Integer.TryParse(Globals.ThisAddIn.Application.Version.Substring(0, Pos), OutlookVersion)
        End If

        Return OutlookVersion
    End Function

#End Region

#Region " *********************************** Webaufruf **********************************"
    ' ****************************************************************************************************
    ' ********************************** Webaufruf *******************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' ruft im Internet-Browser die angegebene Webadresse auf
    ''' </summary>
    ''' <param name="Hyperlink">Webadresse</param>
    Public Shared Sub FollowHyperlink(Hyperlink As String)
        ' Under .NET Framework, Process.Start hands a URL to the Windows shell, which opens it in
        ' the default browser; a target that cannot be opened raises an exception in the caller.
        ' Mono's Process.Start has no shell to hand it to, so there xdg-open gets it.
        If Type.GetType("Mono.Runtime") Is Nothing Then Process.Start(Hyperlink) Else Process.Start("xdg-open", """" & Hyperlink & """")
    End Sub

#End Region

#Region " *********************************** EmailAdresse des Benutzers *****************"
    ' ****************************************************************************************************
    ' ********************************** EmailAdresse des Benutzers **************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert die EmailAdresse des Absenders
    ''' </summary>
    ''' <returns>Emailadresse oder Nothing</returns>
    ''' <remarks ID="2.0.1.9">im MAPI-Namespace die Eigenschaft OutlookAddress ausnutzen - zusätzliche Prüfungen auf gültige Emailadressen</remarks>
    Public Shared Function GetEmailAddress() As String
        ' The result starts as "", which is what comes back when there is no account or when any
        ' Outlook call fails before a value is assigned.
        Dim StandardEmailAddress As String = ""
        Dim potentialEmailAddress As String
        Dim objECAccount As Outlook.Account
        objECAccount = Nothing
        Dim omapiNamespace As Outlook.NameSpace = Nothing

        ' ***** Standardkonto ermitteln

        ' http://www.outlookforums.com/beginners-guide-to-getting-the-primary-outlook-email-address-in-outlook-mail-addin-f197-p4319.html
        ' https://msdn.microsoft.com/en-us/library/office/ff961938.aspx

        Try
            ' Session is the MAPI namespace of the running Outlook; all later lookups go through
            ' it.
            omapiNamespace = Globals.ThisAddIn.Application.Session

            ' Initialize the email address.
            If omapiNamespace.Accounts.Count >= 1 Then

                ' Accounts is a one-based COM collection, so index 1 is the first configured
                ' account, and only that account is examined.
                objECAccount = omapiNamespace.Accounts(1)
                StandardEmailAddress = objECAccount.SmtpAddress

                ' Fallback chain, where each step runs only while the previous one failed: the
                ' SmtpAddress as is, then an address extracted from it, then the account
                ' DisplayName, then an address extracted from that, then the default store's
                ' DisplayName, then an address extracted from that, and finally the raw
                ' SmtpAddress even if it is invalid.
                If Not IsEmailAddressOK(StandardEmailAddress) Then
                    ' GetEmailAddressFromExpression returns its input when it finds no address, so
                    ' the next check rejects the text again and the chain moves on.
                    potentialEmailAddress = GetEmailAddressFromExpression(StandardEmailAddress)
                    If Not IsEmailAddressOK(potentialEmailAddress) Then
                        StandardEmailAddress = objECAccount.DisplayName
                        If Not IsEmailAddressOK(StandardEmailAddress) Then
                            potentialEmailAddress = GetEmailAddressFromExpression(StandardEmailAddress)
                            If Not IsEmailAddressOK(potentialEmailAddress) Then
                                StandardEmailAddress = omapiNamespace.DefaultStore.DisplayName
                                If Not IsEmailAddressOK(StandardEmailAddress) Then
                                    potentialEmailAddress = GetEmailAddressFromExpression(StandardEmailAddress)
                                    If Not IsEmailAddressOK(potentialEmailAddress) Then
                                        ' None of the candidates passed, so the account's SMTP
                                        ' value is returned unchecked.
                                        StandardEmailAddress = objECAccount.SmtpAddress
                                    Else
                                        StandardEmailAddress = potentialEmailAddress
                                    End If
                                End If
                            Else
                                StandardEmailAddress = potentialEmailAddress
                            End If
                        End If
                    Else
                        StandardEmailAddress = potentialEmailAddress
                    End If

                End If
                ' The references are cleared only on this path; after an exception they simply go
                ' out of scope.
                objECAccount = Nothing
                omapiNamespace = Nothing
            End If
        Catch ex As Exception
        End Try

        Return StandardEmailAddress
    End Function

    ''' <summary>
    ''' ist die Emailadresse ok
    ''' </summary>
    ''' <param name="EmailAddress"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsEmailAddressOK(EmailAddress As String) As Boolean

        ' The empty check comes first so that Nothing never reaches Regex.IsMatch, which throws on
        ' null input; the function result keeps its default False.
        If Not String.IsNullOrEmpty(EmailAddress) Then
            If IsValidEMailAddress(EmailAddress) Then
                IsEmailAddressOK = True
            End If
        End If

    End Function

    ''' <summary>
    ''' gibt die Domain der Emailadresse zurück
    ''' </summary>
    ''' <param name="EmailAddress">die Emailadresse</param>
    ''' <returns>Domain-String oder Nothing</returns>
    Public Shared Function GetDomainFromEmailAddress(EmailAddress As String) As String
        Dim PosLastDot As Integer
        Dim Domain As String = Nothing

        PosLastDot = EmailAddress.LastIndexOf("."c)
        If PosLastDot > 0 Then
            Domain = EmailAddress.Substring(PosLastDot + 1)
        End If

        Return Domain
    End Function

    ''' <summary>
    ''' prüft, ob es sich um eine Domain aus EC handelt
    ''' </summary>
    ''' <param name="EmailDomain">die Emaildomain, Bsp. "de", "gr", "it", ...</param>
    ''' <returns>TRUE: aus EC, sonst FALSE</returns>
    Public Shared Function IsEmailAddressDomainFromEc(EmailDomain As String) As Boolean
        ' The input is lowered before the lookup, so "IT" gives True. Only these ten codes count;
        ' any other code gives False, and Nothing throws in ToLower.
        Dim EuropeanEmailDomains() As String = {"nl", "be", "at", "lu", "es", "it", "se", "dk", "pl", "cz"}

        Return EuropeanEmailDomains.Contains(EmailDomain.ToLower)
    End Function

#End Region

#Region " *********************************** SID *****************************"
    ' ****************************************************************************************************
    ' ********************************** SID *************************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert den String der SID des aktuellen Benutzer
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSidCurrentUser() As String
        ' Returns the SID in its S-1-5-... string form for the Windows identity the Outlook
        ' process runs under. Mono has no Windows SID (User throws); there the identity's token is
        ' the Unix uid, given as the Unix-user SID S-1-22-1-<uid>.
        Return If(Type.GetType("Mono.Runtime") Is Nothing, WindowsIdentity.GetCurrent.User.ToString, "S-1-22-1-" & WindowsIdentity.GetCurrent.Token.ToString)
    End Function

#End Region

#Region " *********************************** AccountType to String **********************"
    ' ****************************************************************************************************
    ' ********************************** AccountType to String *******************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' übersetzt den Account-Typ in einen Text
    ''' </summary>
    ''' <param name="AccountType">AccoundType von Outlook</param>
    ''' <returns>lesbarer Text</returns>
    Public Shared Function AccountTypeToString(AccountType As Outlook.OlAccountType) As String
        Dim AccountText As String = Nothing
        Dim UnknownText As String = My.Resources.clsFunctionsStrings.Unknown

        ' Each known account type maps to a fixed English label; olOtherAccount and any value not
        ' listed share the localized unknown text.
        Select Case AccountType
            Case Outlook.OlAccountType.olEas
                AccountText = "Exchange Active Sync (EAS)"
            Case Outlook.OlAccountType.olExchange
                AccountText = "Exchange"
            Case Outlook.OlAccountType.olHttp
                AccountText = "HTTP"
            Case Outlook.OlAccountType.olImap
                AccountText = "IMAP"
            Case Outlook.OlAccountType.olPop3
                AccountText = "POP3"
            Case Outlook.OlAccountType.olOtherAccount
                AccountText = UnknownText
            Case Else
                AccountText = UnknownText
        End Select

        Return AccountText
    End Function

#End Region

#Region " *************************** Datei verschieben **************************"
    ' ****************************************************************************************************
    ' ********************************** Datei verschieben ***********************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' verschiebt eine Datei
    ''' </summary>
    ''' <param name="SourceFilename">Quelldateiname</param>
    ''' <param name="DestinationFilename">Zieldateiname</param>
    ''' <returns>wenn fehlerfrei: Nothing, sonst Fehlermeldung</returns>
    Public Shared Function MoveFile(SourceFilename As String, DestinationFilename As String) As String
        Dim Result As String = Nothing

        Try
            ' File.Move fails when the destination already exists or the source is missing. The
            ' message of that exception is returned instead of being thrown, and Nothing means
            ' success.
            System.IO.File.Move(SourceFilename, DestinationFilename)
        Catch ex As Exception
            Result = ex.Message
        End Try

        Return Result
    End Function

#End Region

#Region " *************************** Datei kopieren ******************************"
    ' ****************************************************************************************************
    ' ********************************** Datei kopieren **************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' kopiert eine Datei
    ''' </summary>
    ''' <param name="SourceFilename">Quelldateiname</param>
    ''' <param name="DestinationFilename">Zieldateiname</param>
    ''' <returns>wenn fehlerfrei: Nothing, sonst Fehlermeldung</returns>
    Public Shared Function CopyFile(SourceFilename As String, DestinationFilename As String) As String
        Dim Result As String = Nothing

        Try
            ' Overwrite is True, so an existing destination file is replaced; as in MoveFile, an
            ' error comes back as its message text and Nothing means success.
            File.Copy(SourceFilename, DestinationFilename, True)
        Catch ex As Exception
            Result = ex.Message
        End Try

        Return Result
    End Function

#End Region

#Region " *************************** Eigene Dokumente *****************************"
    ' ****************************************************************************************************
    ' ************************** Eigene Dokumente ********************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert den Ordner der eigenen Dokumente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPersonalFolder() As String
        ' Same folder as GetFolderMyDocuments.
        GetPersonalFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    End Function

#End Region

#Region " *************************** StringEmpty  *****************************"
    ' ****************************************************************************************************
    ' ************************************** StringEmpty *************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert den Wert oder einen Leerstring
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetStringEmptyOrValue(Value As Object) As Object
        Dim r As Object = Nothing

        ' DBNull from a data row becomes an empty string; Is works here because DBNull.Value is a
        ' single shared instance.
        If Value Is DBNull.Value Then
            r = String.Empty
        Else
            ' Date detection runs first, so a value that both IsDate and IsNumeric accept comes
            ' back as a Date. Numbers keep their original type, and everything else is turned into
            ' text.
            If IsDate(Value) Then
                r = CDate(Value)
            Else
                If IsNumeric(Value) Then
                    r = Value
                Else
                    r = Value.ToString
                End If
            End If
        End If
        Return r
    End Function

#End Region

#Region " *********************************** Registrierung von VB-Apps **************************"
    ' ****************************************************************************************************
    ' ********************************** Registrierung von VB-Apps ***************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' ließt eine Einstellung aus der Registry  
    ''' </summary>
    ''' <param name="KeyName">Einstellung</param>
    ''' <returns>Einstellung oder ""</returns>
    Public Shared Function GetVBSetting(KeyName As String) As String
        ' https://msdn.microsoft.com/en-us/library/microsoft.visualbasic.interaction.getsetting(v=vs.110).aspx

        GetVBSetting = Microsoft.VisualBasic.GetSetting(_cDeveloper, _cApplicationName, KeyName, "")
    End Function

    ''' <summary>
    ''' schreibt eine Einstellung in die Registry
    ''' </summary>
    ''' <param name="KeyName">Einstellung</param>
    ''' <param name="Setting">Wert der Einstellung</param>
    Public Shared Sub WriteVBSettings(KeyName As String, Setting As String)
        ' SaveSetting writes under HKEY_CURRENT_USER\Software\VB and VBA Program Settings, using
        ' the developer constant as application and the application constant as section.
        ' GetVBSetting reads from the same place and returns "" when the value is absent.
        SaveSetting(_cDeveloper, _cApplicationName, KeyName, Setting)
    End Sub

    ''' <summary>
    ''' löscht die Einstellung 
    ''' </summary>
    ''' <param name="KeyName">Schlüsselname der Einstellung</param>
    Public Shared Sub DeleteVBSetting(KeyName As String)
        Try
            ' DeleteSetting raises an error when the value does not exist; the error is swallowed,
            ' so deleting a missing setting does nothing, and any other failure is ignored as
            ' well.
            DeleteSetting(_cDeveloper, _cApplicationName, KeyName)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " *********************************** NextCheckStringEncrypted ***********************"
    ' ****************************************************************************************************
    ' ********************************** NextCheckStringEncrypted ****************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert den verschlüsselten Wert für das nächste Prüfdatum
    ''' </summary>
    ''' <param name="DateToCheck"></param>
    ''' <returns>verschlüsltes Datum</returns>
    Public Shared Function GetNextCheckStringEncrypted(DateToCheck As DateTime) As String
        Dim CheckDate As clsCheckDate

        ' A new clsCheckDate instance is used per call; the date goes in through the CheckDate
        ' property, and the string from GenerateNextCheckDate is returned as is.
        CheckDate = New clsCheckDate
        CheckDate.CheckDate = DateToCheck
        GetNextCheckStringEncrypted = CheckDate.GenerateNextCheckDate
    End Function

#End Region

#Region " *********************************** UserPropertyText durch Mail durchführen *"
    ' ****************************************************************************************************
    ' ********************************** UserPropertyText durch Mail durchführen *************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' benutzerdefinierte Eigenschaft durch Mail durchführen
    ''' </summary>
    ''' <param name="Mail">Mail zum Durchführen</param>
    ''' <param name="PropertyName">Eigenschaftsname</param>
    ''' <param name="PropertyValue">Eigenschaftswert</param>
    Public Shared Sub WriteUserPropertyText(ByRef Mail As Outlook.MailItem, PropertyName As String, PropertyValue As String)
        Dim olUserProperty As Outlook.UserProperty

        ' überschreiben falls vorhanden

        If Not ExistsUserProperty(Mail, PropertyName) Then
            ' A new property is created as a text property, and the two Type.Missing arguments
            ' leave the optional Add parameters at their defaults.
            olUserProperty = Mail.UserProperties.Add(PropertyName, Outlook.OlUserPropertyType.olText, Type.Missing, Type.Missing)
        Else
            ' A property that already exists, matched by ExistsUserProperty ignoring case, is
            ' reused and overwritten. No Save is called here, so the caller decides when the mail
            ' is persisted.
            olUserProperty = Mail.UserProperties.Item(PropertyName)
        End If

        ' Wert zuweisen
        olUserProperty.Value = PropertyValue

    End Sub

    ''' <summary>
    ''' prüft, ob die UserProperty existiert
    ''' </summary>
    ''' <param name="olMail"></param>
    ''' <param name="PropertyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ExistsUserProperty(ByRef olMail As Outlook.MailItem, PropertyName As String) As Boolean
        Dim Counter As Integer

        ' prüfen, ob die Eingenschaft bereits durchgeführt wurde
        For Counter = 1 To olMail.UserProperties.Count
            ' UserProperties is one-based, and the name comparison ignores case; for a mail
            ' without properties the loop does not run and the default False is returned.
            If String.Compare(olMail.UserProperties(Counter).Name, PropertyName, True) = 0 Then
                ExistsUserProperty = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' liefert den Wert der UserProperty
    ''' </summary>
    ''' <param name="Mail"></param>
    ''' <param name="PropertyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetUserPropertyText(ByRef Mail As Outlook.MailItem, PropertyName As String) As String
        Dim Value As String = Nothing

        If ExistsUserProperty(Mail, PropertyName) Then
            ' The property is looked up by name and its Value is converted with ToString; Nothing
            ' comes back when no property of that name exists.
            Value = Mail.UserProperties(PropertyName).Value.ToString
        End If
        Return Value
    End Function


#End Region

#Region " ************************** Sender-Emailadresse *************************"
    ' ****************************************************************************************************
    ' ********************************** Sender-Emailadresse *********************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' liefert die SMTP-Emailadresse des gesendeten Moduls
    ''' </summary>
    ''' <param name="mail">das Mailmodul</param>
    ''' <returns>SMTP-Adresse oder Nothing</returns>
    Public Shared Function GetSmtpEmailAddressOfSender(ByRef mail As Outlook.MailItem) As String
        ' Primäre EmailAdresse des Absenders herausfinden

        Dim Emailadress As String = Nothing

        ' Im Posteingang befinden sich E-Mail Newsletter, RSS-Feeds, Social Networking Mitteilungen welche keine Sender besitzen.
        ' Beispiel: Windows Live

        If mail.Sender IsNot Nothing Then
            ' Sender im Klartext gefunden
            If String.Compare(mail.Sender.Type, "SMTP", True) = 0 Then
                ' Sender akzeptiertes Format SMTP
                '      Email-Adresse:  [SenderEmailAddress]
                Emailadress = mail.Sender.Address
            Else
                ' Sender akzeptiertes Format EX:    Internes Microsoft-Exchange-Format
                If String.Compare(mail.Sender.Type, "EX", True) = 0 Then
                    ' Only Exchange user entries are resolved through GetExchangeUser to their
                    ' primary SMTP address. Other Exchange entry types, such as distribution
                    ' lists, sender types other than SMTP and EX, and mails without a Sender all
                    ' leave the result Nothing.
                    If mail.Sender.AddressEntryUserType = Outlook.OlAddressEntryUserType.olExchangeUserAddressEntry Then
                        ' Exchange Benutzer
                        Emailadress = mail.Sender.GetExchangeUser().PrimarySmtpAddress
                    End If
                End If
            End If
        End If

        Return Emailadress
    End Function

#End Region

#Region " ************************************ CheckLicense ******************************"
    ' ****************************************************************************************************
    ' ********************************** CheckLicense ****************************************************
    ' ****************************************************************************************************

    ''' <summary>
    ''' prüft die Lizenz
    ''' </summary>
    Public Shared Async Sub CheckLicense()
        Dim ErrorMessage As String = Nothing
        Dim CheckLicense As clsCheckLicense

        ' The localized license error text is read up front, so the Catch can put it in front of
        ' the exception message.
        ErrorMessage = My.Resources.clsFunctionsStrings.ErrorLicenseKey

        ' Instanz der Lizenzprüfung
        CheckLicense = New clsCheckLicense

        ' Because this is an Async Sub, the caller regains control at the first Await, before the
        ' check has finished, and cannot await it; the p values below change only once the check
        ' completes. If the check throws, the error text becomes the resource message, a line
        ' break and the exception message. The state is then set to Demo, and all other p values
        ' keep what they held before.
        Try
            ' Prüfung durchführen
            Await CheckLicense.CheckLicense

            ' Werte zuweisen
            pLicenseState = CheckLicense.LicenseState
            ' All values are copied from the same finished check object, so together they describe
            ' one consistent result.
            pLicenseeName = CheckLicense.Licensee
            pLicenseeCity = CheckLicense.City
            pLicenseVersion = CheckLicense.LicenseVersion
            pEditionType = CheckLicense.EditionType
            pLicenseErrorMessage = CheckLicense.LicenseError
            pIsAccessError = CheckLicense.IsAccessError
            pLicenseBase = CheckLicense.LicenseBase
            pCheckedItem = CheckLicense.CheckedItem
            pIsLicenseBaseEmail = CheckLicense.IsLicenseBaseEmail
            pIsLicenseBaseSid = CheckLicense.IsLicenseBaseSid

            ' Spuren beseitigen
            CheckLicense = Nothing


        Catch ex As Exception
            ' Lizenzfehler setzen
            pLicenseErrorMessage = ErrorMessage & Environment.NewLine & ex.Message

            ' Demo setzen
            pLicenseState = enLicenseState.Demo
        End Try

    End Sub

#End Region

End Class

''' <summary>
''' Public fields here are process-wide and shared by every Outlook window of the add-in, so a
''' change made in one window is seen by all.
''' </summary>
Module modDefinitions

    ''' <summary>
    ''' Lizenz überprüfen oder nicht
    ''' </summary>
    Public Const pcLicenseValidating As Boolean = True

    ''' <summary>
    ''' Licence state
    ''' </summary>
    Public pLicenseState As enLicenseState

    ''' <summary>
    ''' Licence info
    ''' </summary>
    Public pLicenseInfo As String
    ''' <summary>
    ''' Licence valid
    ''' </summary>
    Public pIsLicenseValid As Boolean = True

    ''' <summary>
    ''' Bundles separate registry data and the respective license file of the user with the 
    ''' demo status in order to be able to handle the license type independently.
    ''' </summary>
    Public pIsUserLicense As Boolean = False

    ''' <summary>
    ''' Name of the user. Is filled with information depending on the registry.
    ''' </summary>
    Public pLicenseeName As String

    ''' <summary>
    ''' City of the user. Is filled with information depending on the registry.
    ''' </summary>
    Public pLicenseeCity As String

    ''' <summary>
    ''' Version of the user. Is filled with information depending on the registry.
    ''' </summary>
    Public pLicenseVersion As String

    ''' <summary>
    ''' Version
    ''' </summary>
    Public Const pcVersion As String = "2.01"

    ''' <summary>
    ''' Version
    ''' </summary>
    Public Const pcLicenseVersion As Integer = 200
    ''' <summary>
    ''' Anwendung
    ''' </summary>
    Public Const pcApplication As String = "Serienmail"

    ''' <summary>
    ''' Extension für Excel
    ''' </summary>
    Public Const pcExtenisonExcel As String = ".xls*"

    '========================================================================================
    '== Zeichen für Platzhalter
    '========================================================================================
    ''' <summary>
    ''' Auszeichnung der Platzhalter
    ''' </summary>
    Public Const pcPlaceholderSign As String = "%%"


    ''' <summary>
    ''' Zeichen für Apostroph
    ''' </summary>
    Public Const pcApostrophe As String = "'"

    ''' <summary>
    ''' Lizenzdatei
    ''' </summary>
    Public Const pcLicenseFile As String = "SELVEVIK_Lizenz.xml"

    ''' <summary>
    ''' Produktcode
    ''' </summary>
    Public Const pcProductCode As String = "S"

    Public pSendingEmails As Boolean

    ''' <summary>
    ''' Keyword for Link placeholder
    ''' </summary>
    Public Const pcPlaceholderLink As String = "Link"

    ''' <summary>
    ''' Keyword for attachment placeholder
    ''' </summary>
    Public Const pcPlaceholderAttachment As String = "Anlage"

    Public pIsSendingCancelled As Boolean

    ''' <summary>
    ''' Registry path, relative to whichever hive the reader opens. pcManufacturer repeats the
    ''' middle segment of this path.
    ''' </summary>
    Public Const pcRegistryKey = "Software\ZalraRen\Serienmail"
    Public Const pcManufacturer = "ZalraRen"

    ''' <summary>
    ''' Connection strings are built as pcProvider &amp; workbook path &amp; one of the
    ''' pcExtendedProperties constants. Each of those constants starts with ";", for example
    ''' pcProvider &amp; "C:\a.xlsx" &amp; pcExtendedPropertiesXlsx. HDR=YES makes the first sheet
    ''' row the column names, so names such as pcColumnCc and pcColumnBcc refer to header text.
    ''' </summary>
    Public Const pcProvider = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source="

    ''' <summary>
    ''' Standard email for license
    ''' </summary>
    Public Const pcEmailForLicence As String = "info@vendor.example"

    ''' <summary>
    ''' Errormessage when license made a problem
    ''' </summary>
    Public pLicenseErrorMessage As String

    ''' <summary>
    ''' Demo version message
    ''' </summary>
    Public Const pcDemoVersion As String = " - Demo-Version (max. 10 Datensätze)"

    ''' <summary>
    ''' Der Number of records for the demo version
    ''' </summary>
    Public Const pcMaxRecordsDemoVersion As Integer = 10

    ''' <summary>
    '''Column name for carbon copy is "Cc"
    ''' </summary>
    Public Const pcColumnCc As String = "Cc"

    ''' <summary>
    '''Column name for blind carbon copy is "Bcc"
    ''' </summary>
    Public Const pcColumnBcc As String = "Bcc"

    ''' <summary>
    '''Sql Server "sqlserver.example"
    ''' </summary>
    Public Const pcSqlServer As String = "sqlserver.example"

    ''' <summary>
    '''Sql database "Lizenzen"
    ''' </summary>
    Public Const pcSqlDatabase As String = "Lizenzen"

    ''' <summary>
    '''Sql user "SrmReader"
    ''' </summary>
    Public Const pcSqlUser As String = "SrmReader"

    ''' <summary>
    ''' Extension for xlsx workbook
    ''' </summary>
    Public Const pcExtendedPropertiesXlsx As String = ";Extended Properties=""Excel 12.0 Xml;HDR=YES"";"

    ''' <summary>
    ''' Extension for xlsm workbook
    ''' </summary>
    Public Const pcExtendedPropertiesXlsm As String = ";Extended Properties=""Excel 12.0 Macro;HDR=YES"";"

    ''' <summary>
    ''' Extension for xlsb workbook
    ''' </summary>
    Public Const pcExtendedPropertiesXlsb As String = ";Extended Properties=""Excel 12.0;HDR=YES"";"

    ''' <summary>
    ''' Members start at 1, so pLicenseState, which has no initialiser, is 0 and matches no member
    ''' until it is assigned.
    ''' </summary>
    Public Enum enLicenseState

        ''' <summary>
        ''' Demo version
        ''' </summary>
        Demo = 1

        ''' <summary>
        ''' Licence is valid
        ''' </summary>
        Valid = 2

        ''' <summary>
        ''' Licence ist nicht valide
        ''' </summary>
        NotValid = 3
    End Enum

        ''' <summary>
        ''' Type of the formatting for the greeting
        ''' <para>WithLastName: Formatting with last name</para>
        ''' <para>WithFirstName: Formatting with first name</para>
        ''' <para>WithoutCompletion: Formatting without completion of last name and first name</para>
        ''' </summary>
        Public Enum enGreetingCompletion
            ''' <summary>
            ''' These are implicitly numbered 0, 1 and 2. WithLastName is the value of an unassigned
            ''' variable, and reordering the members changes their numeric values.
            ''' </summary>
            WithLastName
            WithFirstName
            WithoutCompletion
        End Enum

    ''' <summary>
    ''' Speichert die Dateiformate eines Workbooks
    ''' </summary>
    Public Enum enWorkbookFileFormat

        ''' <summary>
        ''' Format xlsx
        ''' </summary>
        Xlsx

        ''' <summary>
        ''' Format xlsm
        ''' </summary>
        Xlsm

        ''' <summary>
        ''' Format xlsb
        ''' </summary>
        Xlsb

        ''' <summary>
        ''' Format xls
        ''' </summary>
        Xls = 4

    End Enum

End Module

Module modDefinitions

    ''' <summary>
    ''' Members start at 1, so pLicenseState, declared without a value, holds 0 and matches no
    ''' member until it is assigned.
    ''' </summary>
    Public Enum enLicenseState
        Demo = 1
        Valid = 2
        NotValid = 3
        ' Names used by clsCheckLicense for the same states
        LicenseRegisteredTrial = Valid
        LicenseExpired = NotValid
        LicenseNotRegistered = Demo
    End Enum

    Public Enum enWorkbookFileFormat
        Xlsx = 0
        Xlsm = 1
        Xlsb = 2
        ''' <summary>
        ''' The values skip 3, so a cast from 3 yields no named member.
        ''' </summary>
        Xls = 4
    End Enum

    ''' <summary>
    ''' Without explicit values the members number 0 to 4, so pLicenseBase starts as NoLicenseBase.
    ''' </summary>
    Public Enum enLicenseBase
        NoLicenseBase
        HardwareLicenseFile
        EmailRegistration
        EmailLicenseFile
        SidLicenseFile
        ' Names used by clsCheckLicense for the same bases
        LicenseBaseHardware = HardwareLicenseFile
        LicenseBaseEmail = EmailRegistration
        LicenseBaseEmailFile = EmailLicenseFile
        LicenseBaseSid = SidLicenseFile
    End Enum

    Public Enum enLicenseBaseType
        Hardwarecode = 1
        Email = 2
        Sid = 3
    End Enum

    ''' <summary>
    ''' Edition of the licence, as held in pEditionType.
    ''' </summary>
    Public Enum enEditionType
        Standard = 0
        Professional = 1
    End Enum

    Public Enum enGreetingCompletion
        WithLastName
        WithFirstName
        WithoutCompletion
    End Enum

    Public pLicenseState As enLicenseState
    ''' <summary>
    ''' Starts True, so code reading it before any licence check sees a valid licence.
    ''' </summary>
    Public pIsLicenseValid As Boolean = True
    Public pLicenseInfo As String
    Public pLicenseeName As String
    Public pLicenseeCity As String
    Public pLicenseVersion As String
    Public pEditionType As Integer
    Public pEditionValidTo As Date
    Public pLicenseErrorMessage As String
    Public Const pcLicenseValidating As Boolean = True
    Public pIsUserLicense As Boolean = False
    Public pIsUserLicenseFromFile As Boolean = False

    Public Const pcVersion As String = "2.01"
    Public Const pcLicenseVersion As Integer = 200
    Public Const pcApplication As String = "Serienmail"

    ''' <summary>
    ''' Wildcard pattern that matches .xls, .xlsx, .xlsm and .xlsb names.
    ''' </summary>
    Public Const pcExtenisonExcel As String = ".xls*"

    Public Const pcPlaceholderSign As String = "%%"
    ''' <summary>
    ''' URL-encoded form of pcPlaceholderSign, since %25 encodes a percent sign; the two must change
    ''' together.
    ''' </summary>
    Public Const pcPlaceholderSignUrl As String = "%25%25"
    Public Const pcApostrophe As String = "'"

    Public Const pcLicenseFileHardware As String = "SELVEVIK_Lizenz.xml"
    Public Const pcLicenseFileEmail As String = "SELVEVIK_Lizenz_Email.xml"
    Public Const pcLicenseFileSid As String = "SELVEVIK_Lizenz_Sid.xml"

    Public Const pcProductCode As String = "S"

    Public Const pcPlaceholderLink As String = "Link"
    Public Const pcPlaceholderAttachment As String = "Anlage"

    Public Const pcRegistryKey As String = "Software\Beispielfirma\Serienmail"
    Public Const pcManufacturer As String = "Beispielfirma"

    ''' <summary>
    ''' Ends at Data Source=, so a workbook path is appended and then one of the
    ''' pcExtendedProperties strings, e.g. pcProvider &amp; path &amp; pcExtendedPropertiesXlsx.
    ''' </summary>
    Public Const pcProvider As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source="

    ''' <summary>
    ''' Module-level, so every caller shares one value of each flag; both start False.
    ''' </summary>
    Public pSendingEmails As Boolean
    Public pIsSendingCancelled As Boolean

    Public pIsAccessError As Boolean
    Public pCheckedItem As String

    Public Const pcEmailForLicence As String = "info@beispielfirma.example"
    Public Const pcDemoVersion As String = " - Demo-Version (max. 10 Datensätze)"
    ''' <summary>
    ''' Must agree with the limit of 10 written as text into pcDemoVersion.
    ''' </summary>
    Public Const pcMaxRecordsDemoVersion As Integer = 10
    Public Const pcColumnCc As String = "Cc"
    Public Const pcColumnBcc As String = "Bcc"

    Public Const pcSqlServer As String = "lizenzserver.example"
    Public Const pcSqlDatabase As String = "Lizenzen"
    Public Const pcSqlUser As String = "SrmReader"

    Public pIsOutlookVbaAddInConnected As Boolean

    Public pIsLicenseBaseEmail As Boolean
    Public pIsLicenseBaseSid As Boolean
    Public pLicenseBase As enLicenseBase

    ''' <summary>
    ''' HDR=YES makes the provider read the first sheet row as column names, so headers such as Cc
    ''' and Bcc become field names.
    ''' </summary>
    Public Const pcExtendedPropertiesXlsx As String = ";Extended Properties=""Excel 12.0 Xml;HDR=YES"";"
    Public Const pcExtendedPropertiesXlsm As String = ";Extended Properties=""Excel 12.0 Macro;HDR=YES"";"
    Public Const pcExtendedPropertiesXlsb As String = ";Extended Properties=""Excel 12.0;HDR=YES"";"

End Module

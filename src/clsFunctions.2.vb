' Shared helper functions for an Outlook add-in: file, folder and extension handling, Excel OLE DB
' connection strings, WMI hardware identifiers, display formatting of Excel cell values, Outlook
' account details and a license check. GetConnectionString passes the filename through
' GetWorkbookFileFormat and GetExtensionFromFilename to choose the Extended Properties for the
' file type. Most functions only read their arguments or the environment. CheckLicense instead
' writes its outcome into the shared license variables, and it does so asynchronously.
Imports System.IO

Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports System.Management

Imports Microsoft.Office.Interop.Outlook

Public Class clsFunctions

    Const _cPercent As String = "%"

    Public Shared Function AskUser(Question As String) As DialogResult
        Dim iResult As System.Windows.Forms.DialogResult
        ' Button2 is the default, so pressing Enter answers No.
        iResult = MessageBox.Show(Question, "Serienmail", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        Return iResult
    End Function


    Public Shared Function GetExtensionFromFilename(Filename As String) As String
        Dim iExtension As String = Nothing

        ' An empty filename returns Nothing; Path.GetExtension gives an empty string for names
        ' without a dot, so "report" yields "" and "a.XLSX" yields "XLSX" with the case kept.
        If Filename.Length > 0 Then
            iExtension = Path.GetExtension(Filename)
            If iExtension.StartsWith(".") Then
                iExtension = iExtension.Substring(1)
            End If
        End If

        Return iExtension
    End Function

    Public Shared Function CutRightCharacters(Expression As String, Characters As String) As String
        Dim iResult As String

        ' Only the length of Characters is used, not its content: ("Report.xlsx", ".xlsx") gives
        ' "Report", but ("ReportABCDE", ".xlsx") gives "Report" too; an Expression that is not
        ' longer comes back unchanged.
        If Expression.Length > Characters.Length Then
            iResult = Expression.Substring(0, Expression.Length - Characters.Length)
        Else
            iResult = Expression
        End If

        Return iResult
    End Function

    Public Shared Function GetConnectionString(Filename As String) As String
        Dim iConnection As String = Nothing

        ' An empty filename returns Nothing, so callers must check the result before opening a
        ' connection.
        If Filename.Length > 0 Then
            iConnection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Filename

            Select Case GetWorkbookFileFormat(Filename)
                Case enWorkbookFileFormat.Xls
                    ' Xls and Xlsb both use plain "Excel 12.0"; unrecognized extensions reach the
                    ' Xlsx branch through GetWorkbookFileFormat's default.
                    iConnection &= ";Extended Properties=""Excel 12.0;HDR=YES"";"
                Case enWorkbookFileFormat.Xlsb
                    iConnection &= ";Extended Properties=""Excel 12.0;HDR=YES"";"
                Case enWorkbookFileFormat.Xlsx
                    iConnection &= ";Extended Properties=""Excel 12.0 Xml;HDR=YES"";"
                Case enWorkbookFileFormat.Xlsm
                    iConnection &= ";Extended Properties=""Excel 12.0 Macro;HDR=YES"";"

            End Select
        End If

        Return iConnection
    End Function

    Public Shared Function GetConnectionstringSqlServer(Password As String) As String
        Dim iBuilder As System.Data.SqlClient.SqlConnectionStringBuilder

        ' The builder escapes the password, so characters such as ';' in it cannot break the
        ' connection string.
        iBuilder = New System.Data.SqlClient.SqlConnectionStringBuilder
        With iBuilder
            .DataSource = "licensedb.example"
            .InitialCatalog = "Lizenzen"
            .UserID = "LicenseUser"
            .Password = Password
        End With

        Return iBuilder.ConnectionString
    End Function

    Private Shared Function GetWorkbookFileFormat(Filename As String) As enWorkbookFileFormat
        Dim iExtension As String = Nothing
        Dim iFileFormat As enWorkbookFileFormat

        iExtension = GetExtensionFromFilename(Filename)

        ' Matching is case-insensitive, and anything unrecognized, including files with no
        ' extension, is treated as Xlsx.
        Select Case LCase(iExtension)
            Case "xls"
                iFileFormat = enWorkbookFileFormat.Xls
            Case "xlsb"
                iFileFormat = enWorkbookFileFormat.Xlsb
            Case "xlsm"
                iFileFormat = enWorkbookFileFormat.Xlsm
            Case "xlsx"
                iFileFormat = enWorkbookFileFormat.Xlsx
            Case Else
                iFileFormat = enWorkbookFileFormat.Xlsx
        End Select


        Return iFileFormat

    End Function

    Public Shared Function IsValidEMailAddress(emailAddress As String) As Boolean
        Dim iResult As Boolean

        ' Local part from the allowed character set, exactly one '@', then dot-separated domain
        ' labels of 1 to 63 characters that neither start nor end with '-'; no top-level domain is
        ' required, so "user@host" matches. A null address makes Regex.IsMatch throw
        ' ArgumentNullException.
        iResult = Text.RegularExpressions.Regex.IsMatch(emailAddress, "^[a-zA-Z0-9.!#$%&'*+/=?^_`{|}~-]+@[a-zA-Z0-9](?:[a-zA-Z0-9-]{0,61}[a-zA-Z0-9])?(?:\.[a-zA-Z0-9](?:[a-zA-Z0-9-]{0,61}[a-zA-Z0-9])?)*$")

        Return iResult
    End Function

    Public Shared Function GetLinkNumber(Placeholdername As String) As Integer
        Dim iResult As Integer
        ' The prefix text itself is not compared, only skipped by length: "Link12" gives 12,
        ' "Link" gives 0 because it is not longer than the prefix, and "Linkx" gives 0 because
        ' parsing fails.
        If (Placeholdername.Length > "Link".Length) Then
            If Not Integer.TryParse(Placeholdername.Substring("Link".Length), iResult) Then
                iResult = 0
            End If
        End If
        Return iResult
    End Function

    Public Shared Function IsOutlookOffline() As Boolean
        Dim iResult As Boolean

        iResult = Globals.ThisAddIn.Application.GetNamespace("MAPI").Offline

        Return iResult
    End Function

    Public Shared Function FileExists(Filename As String) As Boolean
        Dim iResult As Boolean = True
        Try
            ' An empty name gives False, and a null name throws on .Length, is caught and also
            ' gives False.
            If Filename.Length > 0 Then
                iResult = IO.File.Exists(Filename)
            Else
                iResult = False
            End If
        Catch ex As System.Exception
            iResult = False
        End Try
        Return iResult
    End Function

    Public Shared Function GetFirstProcessorID() As String
        Dim iProcessorID As String = Nothing
        Dim iSearcher As ManagementObjectSearcher
        Dim iManObjCol As ManagementObjectCollection

        Dim moreThanOne As Integer = 0

        iSearcher = New Management.ManagementObjectSearcher("SELECT ProcessorID FROM Win32_Processor")
        iManObjCol = iSearcher.Get
        ' The query selects only ProcessorID, so each property here is that value; a null Value
        ' throws in ToString, is caught and leaves the earlier value in place.
        For Each moItem As Management.ManagementObject In iManObjCol
            For Each pdItem As Management.PropertyData In moItem.Properties
                Try
                    If moreThanOne = 0 Then
                        iProcessorID = pdItem.Value.ToString()
                    End If
                Catch

                End Try
            Next pdItem
        Next moItem
        iManObjCol.Dispose()
        iSearcher.Dispose()

        Return iProcessorID

    End Function

    Public Shared Function GetFirstMacAddress() As String
        Dim iMacAddress As String = Nothing
        Dim iSearcher As ManagementObjectSearcher
        Dim iManObjCol As ManagementObjectCollection

        Dim moreThanOne As Integer = 0
        Dim iSearchMac As String = ":"
        Dim iReplaceMac As String = "-"

        ' PhysicalAdapter=True excludes virtual adapters; colons are turned into hyphens, so
        ' "00:1A:2B:3C:4D:5E" becomes "00-1A-2B-3C-4D-5E".
        iSearcher = New Management.ManagementObjectSearcher("SELECT MACAddress FROM Win32_Networkadapter WHERE PhysicalAdapter=True")
        iManObjCol = iSearcher.Get
        For Each moItem As Management.ManagementObject In iManObjCol
            For Each pdItem As Management.PropertyData In moItem.Properties
                Try
                    If moreThanOne = 0 Then
                        iMacAddress = pdItem.Value.ToString.Replace(iSearchMac, iReplaceMac)
                    End If
                Catch

                End Try
            Next pdItem
        Next moItem
        iManObjCol.Dispose()
        iSearcher.Dispose()

        Return iMacAddress

    End Function

    Public Shared Function GetPhysicalMacAddresses() As List(Of String)
        Dim iList As List(Of String)

        Dim iSearcher As Management.ManagementObjectSearcher = New Management.ManagementObjectSearcher("SELECT MACAddress FROM Win32_Networkadapter WHERE PhysicalAdapter=True")
        Dim iManObjCol As Management.ManagementObjectCollection = iSearcher.Get
        iList = New List(Of String)
        For Each moItem As Management.ManagementObject In iManObjCol
            For Each pdItem As Management.PropertyData In moItem.Properties
                ' Adapters without a MAC have a null Value, whose ToString throws; the empty Catch
                ' skips them, so the list holds only readable addresses, with colons removed as in
                ' "001A2B3C4D5E".
                Try
                    iList.Add(pdItem.Value.ToString().Replace(":", String.Empty))
                Catch

                End Try
            Next pdItem
        Next moItem
        iManObjCol.Dispose()
        iSearcher.Dispose()

        Return iList
    End Function

    Public Shared Function CheckExcelDateValue(Value As String) As String
        Dim iDate As Date
        Dim iResult As String

        ' Non-date input returns Nothing; dates at midnight print only the date with the short
        ' pattern "d".
        If IsDate(Value) Then
            iDate = CDate(Value)
            If iDate.Hour = 0 And iDate.Minute = 0 And iDate.Second = 0 Then
                iResult = iDate.Date.ToString("d")
            ElseIf (iDate.Year = 0 And iDate.Month = 0 And iDate.Day = 0) Or iDate.Date = #12/30/1899# Then
                If iDate.Second = 0 Then
                    iResult = iDate.ToString("t")
                Else
                    iResult = iDate.ToString("T")
                End If
            Else
                iResult = iDate.ToString
            End If
        Else
            iResult = Nothing
        End If

        Return iResult
    End Function

    Public Shared Function CheckExcelBooleanValue(Value As String) As String
        Dim iResult As String
        Dim cYes As String = My.Resources.clsFunctionsStrings.Yes
        Dim cNo As String = My.Resources.clsFunctionsStrings.No

        If Not String.IsNullOrEmpty(Value) Then
            ' The comparison ignores case, so "TRUE" and "true" give the localized Yes; any other
            ' non-empty text, even "1", gives No.
            If String.Compare(Value, Boolean.TrueString, True) = 0 Then
                iResult = cYes
            Else
                iResult = cNo
            End If
        Else
            iResult = Nothing
        End If


        Return iResult
    End Function

    Public Shared Function DirectoryExists(DirectoryPath As String) As Boolean
        Dim iResult As Boolean = True
        Dim cErrorDirectory As String = My.Resources.clsFunctionsStrings.ErrorDirectory

        ' Returns True when the directory exists or is created here; an IOException becomes an
        ' exception whose localized message has '%' replaced by the path.
        Try
            If Not IO.Directory.Exists(DirectoryPath) Then
                IO.Directory.CreateDirectory(DirectoryPath)
            End If
        Catch ex As System.IO.IOException
            iResult = False
            Throw New System.Exception(cErrorDirectory.Replace(_cPercent, DirectoryPath))
        Catch ex As System.Exception
            ' Other failures are rethrown as a plain Exception carrying only the message, so
            ' callers cannot catch them by their original type.
            Throw New System.Exception(ex.Message)
        End Try
        Return iResult
    End Function

    Public Shared Function GetFolderCommonApplicationData() As String
        Dim iResult As String

        iResult = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

        Return iResult
    End Function

    Public Shared Function GetDirectoryOfAssembly() As String
        Dim iDirectory As String
        Dim iCodeBase As String = Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase
        If iCodeBase.StartsWith("file:///") Then
            iDirectory = IO.Path.GetDirectoryName(iCodeBase.Replace("file:///", String.Empty))
        ElseIf iCodeBase.StartsWith("file://") Then   'Unc path is delivered with file://servername/sharename/... 
            iDirectory = IO.Path.GetDirectoryName(iCodeBase.Replace("file://", "//"))
        Else
            ' Any other scheme is returned as the whole CodeBase, not a directory.
            iDirectory = iCodeBase
        End If
        Return iDirectory
    End Function

    Public Shared Function GetFolderMyDocuments() As String
        Dim iResult As String

        iResult = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Return iResult
    End Function

    Public Shared Function GetOutlookVersion() As Integer
        Dim iVersion As Integer
        ' The major version is the text before the first dot, so "16.0.1234" gives 16; a version
        ' without a dot or one that fails to parse gives 0.
        Dim iSeparatorIndex As Integer = Globals.ThisAddIn.Application.Version.IndexOf(".")
        If iSeparatorIndex >= 0 Then
            Integer.TryParse(Globals.ThisAddIn.Application.Version.Substring(0, iSeparatorIndex), iVersion)
        End If

        Return iVersion
    End Function

    Public Shared Sub FollowHyperlink(Hyperlink As String)
        System.Diagnostics.Process.Start(Hyperlink)
    End Sub

    Public Shared Function GetEmailAddress() As String
        Dim iEmailAddress As String = ""
        Dim iMailAccount As Account = Nothing
        Dim iNamespace As [NameSpace] = Nothing

        Try
            iNamespace = Globals.ThisAddIn.Application.Session

            'Versuchen die EMail-Adresse des ersten Outlook-Kontos 
            If iNamespace.Accounts.Count >= 1 Then
                iMailAccount = iNamespace.Accounts(1)
                iEmailAddress = iMailAccount.SmtpAddress

                'Wenn keine EMail-Adresse ermittelt wurde (kann bei EXchange der Fall sein), dann den Anzeigenamen nehmen:
                If String.IsNullOrEmpty(iEmailAddress) Then
                    iEmailAddress = iMailAccount.DisplayName
                    'Versuchen den Anzeigenamen vom Standardpostfach zu lesen:
                    If String.IsNullOrEmpty(iEmailAddress) Then
                        iEmailAddress = iNamespace.DefaultStore.DisplayName
                    End If
                End If
                iMailAccount = Nothing
                iNamespace = Nothing
            End If
        Catch ex As System.Exception

        End Try

        Return iEmailAddress
    End Function

    Public Shared Function AccountTypeToString(AccountType As OlAccountType) As String
        Dim sResult As String = Nothing
        Dim cUnknown As String = My.Resources.clsFunctionsStrings.Unknown

        Select Case AccountType
            Case OlAccountType.olEas
                sResult = "Exchange Active Sync (EAS)"
            Case OlAccountType.olExchange
                sResult = "Exchange"
            Case OlAccountType.olHttp
                sResult = "HTTP"
            Case OlAccountType.olImap
                sResult = "IMAP"
            Case OlAccountType.olPop3
                sResult = "POP3"
            Case OlAccountType.olOtherAccount
                ' Other accounts and any value not listed map to the same localized Unknown text.
                sResult = cUnknown
            Case Else
                sResult = cUnknown
        End Select

        Return sResult
    End Function

    ''' <summary>
    ''' Returns Nothing on success and the exception message on failure, so callers test the result
    ''' for Nothing instead of catching.
    ''' </summary>
    Public Shared Function MoveFile(SourceFilename As String, DestinationFilename As String) As String
        Dim iResult As String = Nothing

        Try
            File.Move(SourceFilename, DestinationFilename)
        Catch ex As System.Exception
            iResult = ex.Message
        End Try

        Return iResult

    End Function

    Public Shared Function GetPersonalFolder() As String
        Dim iResult As String

        iResult = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        Return iResult
    End Function

    ''' <summary>
    ''' Async Sub cannot be awaited, so the caller continues before the check ends; the license
    ''' variables change only after the awaited check completes.
    ''' </summary>
    Public Shared Async Sub CheckLicense()
        Dim cErrorLicenseKey As String = My.Resources.clsFunctionsStrings.ErrorLicenseKey
        Dim iClass As clsCheckLicense

        iClass = New clsCheckLicense()
        Try
            Await iClass.CheckLicense()

            pLicenseState = iClass.LicenseState
            pLicenseeName = iClass.Licensee
            pLicenseeCity = iClass.City
            pLicenseVersion = iClass.LicenseVersion
            pLicenseErrorMessage = iClass.LicenseError
            iClass = Nothing

        Catch ex As System.Exception
            ' Any failure during the check sets Demo state and joins the localized key error with
            ' the exception message.
            pLicenseErrorMessage = cErrorLicenseKey & Environment.NewLine & ex.Message
            pLicenseState = enLicenseState.Demo
        End Try
    End Sub

End Class

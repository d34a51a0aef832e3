Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports System.Net
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Security.Cryptography

Public Class clsCheckLicense

    ''' <summary>
    ''' EncodeHex uses this to left-pad bytes below 16, because Hex() omits leading zeros.
    ''' </summary>
    Private Const _cZero As String = "0"
    ''' <summary>
    ''' Separates the fields of the plaintext that GenerateEmailCode and GenerateSidCode encrypt.
    ''' </summary>
    Private Const _cUnderScore As String = "_"
    Private _LicenseFileHardware As String
    Private _LicenseFileEmail As String
    Private _LicenseFileSid As String
    ''' <summary>
    ''' Hardware identifier set by GetHardwareInfo or GetCurrentHardwareCodes. GetLicenseCode
    ''' matches it against the file entries. It stays Nothing until one of those methods runs.
    ''' </summary>
    Private _Info As String = Nothing
    ''' <summary>
    ''' Physical adapter addresses of this machine. GetLicenseInformation2 fills it lazily,
    ''' GetCurrentHardwareCodes refreshes it, and IsLicenseValid compares each entry against the
    ''' file.
    ''' </summary>
    Private _CurrentHardwareCodes As List(Of String)
    Private _LicenseCodesEmail As List(Of LizenzcodeEmail) = Nothing
    Private _LicenseCodesSid As List(Of LizenzcodeSid) = Nothing
    ''' <summary>
    ''' One entry per Lizenzcode element of the hardware file, holding the id attribute and the code
    ''' text. Each GetLicenseInformation2 call rebuilds it from scratch.
    ''' </summary>
    Private _HwCodes As List(Of clsHwCode)
    Private _License As clsLicense
    Private _ErrorMessage As String
    Private _Edition As String
    ''' <summary>
    ''' Outcome of the last online lookup, or EmailRegistered after a valid email file.
    ''' WriteUserSettings stores a next-check date only for EmailRegistered, and CheckLicense grants
    ''' its grace period only for AccessError.
    ''' </summary>
    Private _ResultEmailRegistration As enResultEmailRegistration

    ''' <summary>
    ''' NoResult is the default value until GetCustomer or CheckLicense assigns another.
    ''' </summary>
    Private Enum enResultEmailRegistration
        NoResult = 0
        EmailRegistered = 1
        EmailNotRegistered = 2
        AccessError = 3
    End Enum

    ''' <summary>
    ''' Standard edition is type 0 and Pro is type 1. The code generators add the edition digit to
    ''' their input only for type 1, so a Pro code never matches a Standard check.
    ''' </summary>
    Private Const _cEditionTypeStandard As String = "0"
    Private Const _cEditionTypePro As Integer = 1

    ''' <summary>
    ''' Letter written to the Edition element and setting for Pro. GetEditionType matches it
    ''' ignoring case.
    ''' </summary>
    Private Const _cProEdition As String = "P"

    Private ReadOnly _ErrorMessageMissingLicenseInformation As String =
        My.Resources.clsCheckLicenseStrings.ErrorMessageMissingLicenseInformation

    Private ReadOnly _ErrorMessageWrongVersion As String = My.Resources.clsCheckLicenseStrings.ErrorMessageWrongVersion

    Private ReadOnly _ErrorMessageLicenseVersionNotNumeric As String =
        My.Resources.clsCheckLicenseStrings.ErrorMessageLicenseVersionNotNumeric

    Public ReadOnly Property ErrorMessage As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    Private _IsAccessError As Boolean

    Public ReadOnly Property IsAccessError As Boolean
        Get
            Return _IsAccessError
        End Get
    End Property

    Public Property LicenseFileHardware As String
        Get
            Return _LicenseFileHardware
        End Get
        Set(value As String)
            _LicenseFileHardware = value
        End Set
    End Property

    Public Property LicenseFileEmail As String
        Get
            Return _LicenseFileEmail
        End Get
        Set(value As String)
            _LicenseFileEmail = value
        End Set
    End Property

    Public Property LicenseFileSid As String
        Get
            Return _LicenseFileSid
        End Get
        Set(value As String)
            _LicenseFileSid = value
        End Set
    End Property

    ''' <summary>
    ''' Only resolves the three paths; no file is read here. The public path properties can override
    ''' them before any Get...Information call.
    ''' </summary>
    Public Sub New()
        _LicenseFileHardware = GetLicenseFileHardware("SELVEVIK_Lizenz.xml")
        _LicenseFileEmail = GetLicenseFileEmail("SELVEVIK_Lizenz_Email.xml")
        _LicenseFileSid = GetLicenseFileSid("SELVEVIK_Lizenz_Sid.xml")
    End Sub

    ''' <summary>
    ''' Returns the file inside two nested subfolders of the folder given by
    ''' clsFunctions.GetFolderCommonApplicationData when both subfolders exist. Otherwise it returns
    ''' the file beside the assembly. Whether the file exists is checked later by
    ''' ExistsLicenseFileHardware, not here.
    ''' </summary>
    Private Function GetLicenseFileHardware(LicenseFilename As String) As String

        Dim FileApplicationData As String = Nothing
        Dim AppDataFolder As String = clsFunctions.GetFolderCommonApplicationData()
        AppDataFolder = Path.Combine(AppDataFolder, "ZalraRen")
        If clsFunctions.DirectoryExists(AppDataFolder) Then
            AppDataFolder = Path.Combine(AppDataFolder, "Serienmail")
            If clsFunctions.DirectoryExists(AppDataFolder) Then
                FileApplicationData = Path.Combine(AppDataFolder, LicenseFilename)
            End If
        End If

        ' Either subfolder missing leaves the path unset, so the assembly folder becomes the
        ' fallback location.
        If FileApplicationData Is Nothing Then
            FileApplicationData = Path.Combine(clsFunctions.GetDirectoryOfAssembly(), LicenseFilename)
        End If

        GetLicenseFileHardware = FileApplicationData

    End Function

    ''' <summary>
    ''' Same lookup as GetLicenseFileHardware, but the base folder comes from
    ''' clsFunctions.GetFolderApplicationData.
    ''' </summary>
    Private Function GetLicenseFileEmail(LicenseFilename As String) As String

        Dim FileApplicationData As String = Nothing
        Dim AppDataFolder As String = clsFunctions.GetFolderApplicationData()
        AppDataFolder = Path.Combine(AppDataFolder, "ZalraRen")
        If clsFunctions.DirectoryExists(AppDataFolder) Then
            AppDataFolder = Path.Combine(AppDataFolder, "Serienmail")
            If clsFunctions.DirectoryExists(AppDataFolder) Then
                FileApplicationData = Path.Combine(AppDataFolder, LicenseFilename)
            End If
        End If

        If FileApplicationData Is Nothing Then
            FileApplicationData = Path.Combine(clsFunctions.GetDirectoryOfAssembly(), LicenseFilename)
        End If

        GetLicenseFileEmail = FileApplicationData

    End Function

    ''' <summary>
    ''' Same lookup as GetLicenseFileEmail, used for the SID file.
    ''' </summary>
    Private Function GetLicenseFileSid(LicenseFilename As String) As String

        Dim FileApplicationData As String = Nothing
        Dim AppDataFolder As String = clsFunctions.GetFolderApplicationData()
        AppDataFolder = Path.Combine(AppDataFolder, "ZalraRen")
        If clsFunctions.DirectoryExists(AppDataFolder) Then
            AppDataFolder = Path.Combine(AppDataFolder, "Serienmail")
            If clsFunctions.DirectoryExists(AppDataFolder) Then
                FileApplicationData = Path.Combine(AppDataFolder, LicenseFilename)
            End If
        End If

        If FileApplicationData Is Nothing Then
            FileApplicationData = Path.Combine(clsFunctions.GetDirectoryOfAssembly(), LicenseFilename)
        End If

        GetLicenseFileSid = FileApplicationData

    End Function

    ''' <summary>
    ''' Decrypts a stored next-check date and returns it only if it parses and lies no later than
    ''' today plus GetNextCheckInDays plus two. Otherwise the function falls through and returns the
    ''' Date default, Date.MinValue, which CheckLicense treats as "no date". Example: if
    ''' GetNextCheckInDays gives 30, a stored date 32 days ahead is returned, while one 33 days
    ''' ahead yields Date.MinValue.
    ''' </summary>
    Private Function GetDateFromUserSettingsStringEncrypted(StringToCheck As String) As Date
        Dim CheckDate As New clsCheckDate With {
                .EncryptedDate = StringToCheck
            }
        Dim DateTime As Date
        Dim DecryptedCheckDate As String = CheckDate.DecryptNextCheckDate()
        If Date.TryParse(DecryptedCheckDate, DateTime) Then
            ' WriteUserSettings stores today plus GetNextCheckInDays, so a value it wrote lies
            ' inside this bound. The two extra days leave slack; anything further out is rejected.
            Dim NextCheckDate As Date = Today.AddDays(clsFunctions.GetNextCheckInDays() + 2)
            If DateTime <= NextCheckDate Then
                Return DateTime
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads licensee, city and version from user settings and marks the state registered, without
    ''' checking any code.
    ''' </summary>
    Private Sub GetLicenseInformationFromUserSettings()
        _LicenseState = enLicenseState.LicenseRegisteredTrial
        _Licensee = clsFunctions.GetVBSetting(clsFunctions.GetRegKeyLizenznehmer)
        _City = clsFunctions.GetVBSetting(clsFunctions.GetRegKeyOrt)
        _LicenseVersion = clsFunctions.GetVBSetting(clsFunctions.GetRegKeyVersion)
    End Sub

    ''' <summary>
    ''' Persists the current license fields to user settings. CheckLicense calls it after a valid
    ''' email file or a successful online check, so _LicenseCode and _ResultEmailRegistration must
    ''' be set before the call.
    ''' </summary>
    Public Sub WriteUserSettings()

        Dim Licensee As String = String.Empty
        Dim City As String = String.Empty

        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyEmailAddress(), clsFunctions.GetEmailAddress())

        If Not String.IsNullOrEmpty(_LicenseCode) Then
            clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyLicenseCode(), _LicenseCode)
        End If

        ' The next-check date is refreshed only after a confirmed registration. Any grace period
        ' CheckLicense grants therefore runs from the last confirmation.
        If _ResultEmailRegistration = enResultEmailRegistration.EmailRegistered Then
            clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyNextCheck(), clsFunctions.GetNextCheckStringEncrypted(Today.AddDays(clsFunctions.GetNextCheckInDays())))
        End If

        ' An empty string is written instead of Nothing, so the setting is overwritten rather than
        ' left with an older licensee.
        If Not String.IsNullOrEmpty(_Licensee) Then
            Licensee = _Licensee
        End If
        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyLizenznehmer(), Licensee)

        If Not String.IsNullOrEmpty(_City) Then
            City = _City
        End If
        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyOrt(), City)

        clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyVersion(), _LicenseVersion)

        ' For Pro, the edition letter is always written, but the valid-to date only when it is a
        ' real end date: after Date.MinValue (unset) and before the far-future default built
        ' below. For Standard, the edition key is deleted so a later read does not see an old Pro
        ' entry.
        If _EditionType = _cEditionTypePro Then
            clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyEdition(), _cProEdition)
            Dim DateValidDefault As New Date(2099, 12, 31)
            If _EditionValidTo > Date.MinValue AndAlso _EditionValidTo < DateValidDefault Then
                clsFunctions.WriteVBSettings(clsFunctions.GetRegKeyEditionValidTo(), clsFunctions.GetNextCheckStringEncrypted(_EditionValidTo))
            End If
        Else
            clsFunctions.DeleteVBSetting(clsFunctions.GetRegKeyEdition)
        End If

    End Sub



    ''' <summary>
    ''' Liest die Lizenzinformationen aus der Lizenzdatei (Hardware)
    ''' </summary>
    ''' <returns></returns>
    Public Function GetLicenseInformation() As Boolean

        ' Every path that sets False also throws, so a caller either gets True or an exception.
        GetLicenseInformation = True

        If _LicenseFileHardware IsNot Nothing Then
            Try
                Dim FileStreamReader As StreamReader
                Dim SerializerObject As XML.Serialization.XmlSerializer
                ' Single-code format: the whole file is deserialized into LicenseFile, and Version
                ' and Edition are not read from it.
                SerializerObject = New XML.Serialization.XmlSerializer(GetType(LicenseFile))
                FileStreamReader = New StreamReader(_LicenseFileHardware)
                Dim StructLicenseFile As LicenseFile = SerializerObject.Deserialize(FileStreamReader)
                FileStreamReader.Close()

                With StructLicenseFile
                    _Licensee = .Lizenznehmer
                    _City = .Ort
                    _ProductCode = .Produkt
                    _Code = .Lizenzcode
                End With

                ' Runs before the structure check, so LicenseInfo already reflects the file even
                ' when the check below fails.
                SetLicenseInfo()

                ' This exception is caught just below and rethrown with the same message.
                If _Licensee Is Nothing OrElse _Code Is Nothing Then
                    GetLicenseInformation = False
                    Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorStructureFile)
                End If

            Catch ex As Exception
                GetLicenseInformation = False
                Throw New Exception(ex.Message)
            End Try
        Else
            GetLicenseInformation = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

    End Function

    ''' <summary>
    ''' Liest die Lizenzinformationen aus der Lizenzdatei (Hardware)
    ''' Multilizenz
    ''' </summary>
    ''' <returns></returns>
    Public Function GetLicenseInformation2() As Boolean

        ' Multi-code format. It is read with XmlDocument so that repeated Lizenzcode elements and
        ' their id attributes can be collected. Any optional element that is absent leaves the
        ' matching field at its earlier value. Like GetLicenseInformation, it returns True or
        ' throws.
        GetLicenseInformation2 = True

        Dim XmlDoc As Xml.XmlDocument = New XML.XmlDocument()
        Dim XmlNodeList As XML.XmlNodeList
        Dim XmlNode As XML.XmlNode
        Dim ID As String = Nothing

        If _LicenseFileHardware IsNot Nothing Then
            Try
                _HwCodes = New List(Of clsHwCode)
                XmlDoc.Load(_LicenseFileHardware)

                XmlNode = XmlDoc.SelectSingleNode("/LicenseFile/Lizenznehmer")
                If XmlNode IsNot Nothing Then
                    _Licensee = XmlNode.InnerText
                End If

                XmlNode = XmlDoc.SelectSingleNode("/LicenseFile/Ort")
                If XmlNode IsNot Nothing Then
                    _City = XmlNode.InnerText
                End If

                XmlNode = XmlDoc.SelectSingleNode("/LicenseFile/Version")
                If XmlNode IsNot Nothing Then
                    _LicenseVersion = XmlNode.InnerText
                End If

                ' A missing Edition element means Standard. A present value goes through
                ' GetEditionType, so only "P" in any case yields Pro.
                XmlNode = XmlDoc.SelectSingleNode("/LicenseFile/Edition")
                If XmlNode IsNot Nothing Then
                    _Edition = XmlNode.InnerText
                    _EditionType = GetEditionType()
                Else
                    _EditionType = _cEditionTypeStandard
                End If

                ' Each Lizenzcode element becomes one clsHwCode: the id attribute is the hardware
                ' code and the inner text is the license code. Document order is kept, and
                ' GetLicenseCode falls back to the first entry.
                XmlNodeList = XmlDoc.SelectNodes("/LicenseFile/Lizenzcode")
                Dim AttrID As XML.XmlNode
                For IndexList As Integer = 0 To XmlNodeList.Count - 1
                    XmlNode = XmlNodeList.Item(IndexList)
                    If XmlNode.Attributes.Count > 0 Then
                        AttrID = XmlNode.Attributes.GetNamedItem("id")
                        If AttrID IsNot Nothing Then
                            ID = AttrID.Value
                        Else
                            ID = Nothing
                        End If
                    End If
                    Dim Code As String = XmlNode.InnerText
                    _HwCodes.Add(New clsHwCode(ID, Code))
                Next

                SetLicenseInfo()

                ' A licensee and at least one code entry are required; otherwise the file counts
                ' as malformed.
                If _Licensee Is Nothing OrElse _HwCodes.Count = 0 Then
                    GetLicenseInformation2 = False
                    Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorStructureFile)
                End If

                ' The address list is fetched only once per instance here; call
                ' GetCurrentHardwareCodes to refresh it.
                If _CurrentHardwareCodes Is Nothing Then
                    _CurrentHardwareCodes = clsFunctions.GetPhysicalMacAddresses()
                End If

                ' _Code becomes the code of the entry whose id matches _Info, or else the first
                ' entry's code.
                _Code = GetLicenseCode()

            Catch ex As Exception
                GetLicenseInformation2 = False
                Throw New Exception(ex.Message)
            End Try
        Else
            GetLicenseInformation2 = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

    End Function

    ''' <summary>
    ''' Liest die Lizenzinformationen aus der E-Mail-Lizenzdatei
    ''' </summary>
    ''' <returns></returns>
    Public Function GetLicenseEmailInformation() As Boolean
        ' Email format: a deserialized list of email and code pairs plus licensee, city, version
        ' and edition. It returns True or throws.
        GetLicenseEmailInformation = True

        If _LicenseFileEmail IsNot Nothing Then
            Try
                Dim LicenseFile As LicenseFileEmail
                Dim FileStreamReader As StreamReader
                Dim SerializerObject As XML.Serialization.XmlSerializer
                LicenseFile = New LicenseFileEmail()
                SerializerObject = New XML.Serialization.XmlSerializer(LicenseFile.GetType())
                FileStreamReader = New StreamReader(_LicenseFileEmail)
                ' The new instance was needed only for GetType; the deserialized object replaces
                ' it.
                LicenseFile = Nothing
                LicenseFile = SerializerObject.Deserialize(FileStreamReader)
                FileStreamReader.Close()

                With LicenseFile
                    _LicenseCodesEmail = .Lizenzcodes
                    _Licensee = .Lizenznehmer
                    _City = .Ort
                    _LicenseVersion = .Version.ToString
                    _Edition = .Edition
                End With

                SetLicenseInfo()
                ' The edition type is derived after loading. CheckLicense passes it into
                ' IsLicenseEmailValid, so a Pro file is checked against Pro-style codes.
                _EditionType = GetEditionType()

            Catch ex As Exception
                GetLicenseEmailInformation = False
                Throw New Exception(ex.Message)
            End Try
        Else
            GetLicenseEmailInformation = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

    End Function

    ''' <summary>
    ''' Liest die Lizenzinformationen aus der Sid-Lizenzdatei
    ''' </summary>
    ''' <returns></returns>
    Public Function GetLicenseSidInformation() As Boolean
        ' SID counterpart of GetLicenseEmailInformation with the same flow. _EditionType set here
        ' is what CheckLicenseSid uses.
        GetLicenseSidInformation = True

        If _LicenseFileSid IsNot Nothing Then
            Try
                Dim LicenseFile As LicenseFileSid
                Dim FileStreamReader As StreamReader
                Dim SerializerObject As XML.Serialization.XmlSerializer
                LicenseFile = New LicenseFileSid()
                SerializerObject = New XML.Serialization.XmlSerializer(LicenseFile.GetType())
                FileStreamReader = New StreamReader(_LicenseFileSid)
                LicenseFile = Nothing
                LicenseFile = SerializerObject.Deserialize(FileStreamReader)
                FileStreamReader.Close()

                With LicenseFile
                    _LicenseCodesSid = .Lizenzcodes
                    _Licensee = .Lizenznehmer
                    _City = .Ort
                    _LicenseVersion = .Version.ToString
                    _Edition = .Edition
                End With

                SetLicenseInfo()
                _EditionType = GetEditionType()

            Catch ex As Exception
                GetLicenseSidInformation = False
                Throw New Exception(ex.Message)
            End Try
        Else
            GetLicenseSidInformation = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

    End Function

    ''' <summary>
    ''' Speichert die Lizenzinformationen (Hardware) für Testzwecke in die Lizenzdatei
    ''' </summary>
    ''' <returns></returns>
    Public Function SaveLicenseInformation() As Boolean

        ' Writes the single-code format that GetLicenseInformation reads back. FileMode.Create
        ' replaces any existing file.
        SaveLicenseInformation = True
        Dim FileStream As FileStream
        Dim StructLicenseFile As New LicenseFile

        If _LicenseFileHardware IsNot Nothing Then
            Try
                With StructLicenseFile
                    .Lizenznehmer = _Licensee
                    .Ort = _City
                    .Produkt = _ProductCode
                    .Lizenzcode = _Code
                End With

                Dim SerializerObject As XML.Serialization.XmlSerializer
                SerializerObject = New XML.Serialization.XmlSerializer(StructLicenseFile.GetType)
                FileStream = New FileStream((_LicenseFileHardware), FileMode.Create)
                SerializerObject.Serialize(FileStream, StructLicenseFile)
                FileStream.Close()

            Catch ex As Exception
                SaveLicenseInformation = False
                ' The rethrown message includes the target path, so a failed write names the file
                ' involved.
                Throw New Exception(My.Resources.clsCheckLicenseStrings.MessageLicenseFile & Space(1) & _LicenseFileHardware & Environment.NewLine & ex.Message)
            End Try
        Else
            SaveLicenseInformation = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If
    End Function

    ''' <summary>
    ''' Speichert die Lizenzinformationen (Hardware) für Testzwecke in die Lizenzdatei
    ''' Multilizenz
    ''' </summary>
    ''' <returns></returns>
    Public Function SaveLicenseInformation2() As Boolean

        ' Writes the multi-code format using the same element names that GetLicenseInformation2
        ' queries. _HwCodes must already be loaded, or the loop fails and the error surfaces
        ' through the catch.
        SaveLicenseInformation2 = True

        If _LicenseFileHardware IsNot Nothing Then
            Try
                Dim xmlWriter As Xml.XmlWriter = Xml.XmlWriter.Create(_LicenseFileHardware)
                xmlWriter.WriteStartDocument()
                xmlWriter.WriteStartElement("LicenseFile")

                xmlWriter.WriteElementString("Lizenznehmer", _Licensee)
                xmlWriter.WriteElementString("Ort", _City)
                xmlWriter.WriteElementString("Produkt", _ProductCode)
                xmlWriter.WriteElementString("Version", _LicenseVersion)
                ' The Edition element is written only for Pro. The reader treats a missing element
                ' as Standard, so a save and reload keeps the edition.
                If _EditionType = 1 Then
                    xmlWriter.WriteElementString("Edition", _cProEdition)
                End If

                Dim HwCode As clsHwCode
                For IndexCode As Integer = 0 To _HwCodes.Count - 1
                    HwCode = _HwCodes.Item(IndexCode)
                    xmlWriter.WriteStartElement("Lizenzcode")
                    ' The hardware code goes into the id attribute and the license code into the
                    ' text, mirroring how GetLicenseInformation2 builds clsHwCode.
                    xmlWriter.WriteAttributeString("id", HwCode.HardwareCode)
                    xmlWriter.WriteValue(HwCode.LicenseCode)
                    xmlWriter.WriteEndElement()
                Next

                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndDocument()
                xmlWriter.Flush()
                xmlWriter.Close()
                xmlWriter = Nothing

            Catch ex As Exception
                SaveLicenseInformation2 = False
                Throw New Exception(My.Resources.clsCheckLicenseStrings.MessageLicenseFile & Space(1) & _LicenseFileHardware & Environment.NewLine & ex.Message)
            End Try
        Else
            SaveLicenseInformation2 = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If
    End Function

    ''' <summary>
    ''' Liefert ob die Lizenzdatei für die Hardware existiert.
    ''' </summary>
    ''' <returns></returns>
    Public Function ExistsLicenseFileHardware() As Boolean

        ' CheckLicense uses these existence checks to choose which license source applies.
        If _LicenseFileHardware Is Nothing Then
            ExistsLicenseFileHardware = False
        Else
            ExistsLicenseFileHardware = File.Exists(_LicenseFileHardware)
        End If

    End Function

    ''' <summary>
    ''' Liefert ob die Lizenzdatei für E-Mail existiert.
    ''' </summary>
    ''' <returns></returns>
    Public Function ExistsLicenseFileEmail() As Boolean

        If _LicenseFileEmail Is Nothing Then
            ExistsLicenseFileEmail = False
        Else
            ExistsLicenseFileEmail = File.Exists(_LicenseFileEmail)
        End If

    End Function

    ''' <summary>
    ''' Liefert ob die Lizenzdatei für den UserNamen existiert.
    ''' </summary>
    ''' <returns></returns>
    Public Function ExistsLicenseFileSid() As Boolean

        If _LicenseFileSid Is Nothing Then
            ExistsLicenseFileSid = False
        Else
            ExistsLicenseFileSid = File.Exists(_LicenseFileSid)
        End If

    End Function

    ''' <summary>
    ''' Holds a value from enLicenseState, assigned by CheckLicense and
    ''' GetLicenseInformationFromUserSettings.
    ''' </summary>
    Private _LicenseState As Integer
    ''' <summary>
    ''' LicenseState
    ''' </summary>
    ''' <value>
    ''' <list type="bullet">
    ''' <item>Serienmail oder Email ist registriert</item>
    ''' <item>Nicht registriert</item>
    ''' <item>Registrierung verfallen</item>
    ''' </list>
    ''' </value>
    ''' <returns>
    ''' <list type="bullet">
    ''' <item>Serienmail oder Email ist registriert</item>
    ''' <item>Nicht registriert</item>
    ''' <item>Registrierung verfallen</item>
    ''' </list>
    ''' </returns>
    Public Property LicenseState As Integer
        Get
            Return _LicenseState
        End Get
        Set(value As Integer)
            _LicenseState = value
        End Set
    End Property

    Private _LicenseError As String

    Public Property LicenseError As String
        Get
            Return _LicenseError
        End Get
        Set(value As String)
            _LicenseError = value
        End Set
    End Property

    Private _LicenseInfo As String

    Public Property LicenseInfo As String
        Get
            Return _LicenseInfo
        End Get
        Set(value As String)
            _LicenseInfo = value
        End Set
    End Property

    Private _Licensee As String

    Public Property Licensee As String
        Get
            Return _Licensee
        End Get
        Set(value As String)
            _Licensee = value
        End Set
    End Property

    Private _City As String

    Public Property City As String
        Get
            Return _City
        End Get
        Set(value As String)
            _City = value
        End Set
    End Property

    Private _LicenseVersion As String

    Public Property LicenseVersion As String
        Get
            Return _LicenseVersion
        End Get
        Set(value As String)
            _LicenseVersion = value
        End Set
    End Property

    Private _ProductCode As String

    Public Property ProductCode As String
        Get
            Return _ProductCode
        End Get
        Set(value As String)
            _ProductCode = value
        End Set
    End Property

    Private _EditionType As Integer

    ''' <summary>
    ''' Editionstyp Standard(0), Professional(1)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property EditionType As Integer
        Get
            Return _EditionType
        End Get
        Set(value As Integer)
            _EditionType = value
        End Set
    End Property

    Private _EditionValidTo As Date

    Public Property EditionValidTo As Date
        Get
            Return _EditionValidTo
        End Get
        Set(value As Date)
            _EditionValidTo = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a value from enLicenseBase recording which source validated. The validation methods
    ''' and CheckLicense set it.
    ''' </summary>
    Private _LicenseBase As Integer

    Public ReadOnly Property LicenseBase As Integer
        Get
            Return _LicenseBase
        End Get
    End Property

    Private _LicenseCode As String

    Public Property LicenseCode As String
        Get
            Return _LicenseCode
        End Get
        Set(value As String)
            _LicenseCode = value
        End Set
    End Property

    ''' <summary>
    ''' SetLicenseInfo chooses the single-license wording only when this is 1; the default 0 gives
    ''' the other wording.
    ''' </summary>
    Private _Count As Integer

    Public Property Count As Integer
        Get
            Return _Count
        End Get
        Set(value As Integer)
            _Count = value
        End Set
    End Property

    ''' <summary>
    ''' Hardware license code taken from the file, either directly or through GetLicenseCode.
    ''' </summary>
    Private _Code As String

    Public Property Code As String
        Get
            Return _Code
        End Get
        Set(value As String)
            _Code = value
        End Set
    End Property

    Private _IsLicenseBaseSid As Boolean

    Public Property IsLicenseBaseSid As Boolean
        Get
            Return _IsLicenseBaseSid
        End Get
        Set(value As Boolean)
            _IsLicenseBaseSid = value
        End Set
    End Property
    Private _IsLicenseBaseEmail As Boolean

    Public Property IsLicenseBaseEmail As Boolean
        Get
            Return _IsLicenseBaseEmail
        End Get
        Set(value As Boolean)
            _IsLicenseBaseEmail = value
        End Set
    End Property

    ''' <summary>
    ''' The identifier that passed validation: an adapter address, an email address or a SID.
    ''' </summary>
    Private _CheckedItem As String

    Public Property CheckedItem As String
        Get
            Return _CheckedItem
        End Get
        Set(value As String)
            _CheckedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Set when the current address appears in the email file at all, even if its code mismatches.
    ''' This lets callers tell "not listed" apart from "wrong code".
    ''' </summary>
    Private _ExistsEmailAddressInLicenseFile As Boolean

    Public ReadOnly Property ExistsEmailAddressInLicenseFile As Boolean
        Get
            Return _ExistsEmailAddressInLicenseFile
        End Get
    End Property

    ''' <summary>
    ''' Same distinction as ExistsEmailAddressInLicenseFile, for the SID file.
    ''' </summary>
    Private _ExistsSidInLicenseFile As Boolean

    Public ReadOnly Property ExistsSidInLicenseFile As Boolean
        Get
            Return _ExistsSidInLicenseFile
        End Get
    End Property


    ''' <summary>
    ''' Testet die Lizenz (Hardware)
    ''' </summary>
    ''' <returns>Lizenz ist korrekt</returns>
    ''' <param name="EditionType">Editionstyp</param>
    Public Function IsLicenseValid(EditionType As Integer) As Boolean

        ' Compares each current adapter address with each file entry, ignoring case. For a match,
        ' it regenerates the code from that entry's hardware string and compares it with the
        ' stored code. The first success stops both loops. A failure leaves the message of the
        ' last mismatching entry, unless no address was found at all. A success is then kept only
        ' if the file version is exactly 200.
        IsLicenseValid = False

        Dim ErrorMessageHardwareCodeInvalid As String = My.Resources.clsCheckLicenseStrings.ErrorMessageHardwareCodeInvalid
        Dim ErrorMessageHardwareNotInLicenseFile As String = My.Resources.clsCheckLicenseStrings.ErrorMessageHardwareNotInLicenseFile
        Dim Version As Integer

        Dim HardwareInLicenseFile As Boolean = False

        _ErrorMessage = Nothing
        ' If either list is empty or Nothing, the result is False and ErrorMessage stays Nothing.
        If _CurrentHardwareCodes IsNot Nothing AndAlso _CurrentHardwareCodes.Count > 0 And _HwCodes IsNot Nothing AndAlso _HwCodes.Count > 0 Then
            For IndexCode As Integer = 0 To _CurrentHardwareCodes.Count - 1
                For Each HwCode As clsHwCode In _HwCodes
                    If String.Compare(_CurrentHardwareCodes.Item(IndexCode), HwCode.HardwareCode, True) = 0 Then
                        HardwareInLicenseFile = True
                        ' Generate strips everything except hex digits, so dashes or other
                        ' separators in the stored hardware string do not change the expected
                        ' code.
                        If String.Compare(Generate(HwCode.HardwareCode, EditionType), HwCode.LicenseCode, True) = 0 Then
                            IsLicenseValid = True
                            _CheckedItem = HwCode.HardwareCode
                            _LicenseBase = enLicenseBase.LicenseBaseHardware
                            _ErrorMessage = Nothing
                            Exit For
                        Else
                            _ErrorMessage = String.Format(ErrorMessageHardwareCodeInvalid, HwCode.HardwareCode)
                        End If
                    End If
                Next
                ' The inner Exit For leaves only the file loop, so the address loop is left here.
                If IsLicenseValid Then
                    Exit For
                End If
            Next
            If Not HardwareInLicenseFile Then
                _ErrorMessage = ErrorMessageHardwareNotInLicenseFile
            End If

            ' The version is checked only after a code matched. A non-numeric version or any value
            ' other than 200 turns the success into a failure with its own message.
            If IsLicenseValid Then
                If Integer.TryParse(_LicenseVersion, Version) Then
                    If Version <> 200 Then
                        IsLicenseValid = False
                        _ErrorMessage = String.Format(_ErrorMessageWrongVersion, 200)
                    End If
                Else
                    IsLicenseValid = False
                    _ErrorMessage = _ErrorMessageLicenseVersionNotNumeric
                End If
            End If
        Else
            IsLicenseValid = False
        End If

    End Function

    ''' <summary>
    ''' Testet die E-Mail-Lizenz
    ''' </summary>
    ''' <returns>Lizenz ist korrekt</returns>
    Public Function IsLicenseEmailValid(EditionType As Integer) As Boolean

        ' Looks up the address from clsFunctions.GetEmailAddress in the file's list, ignoring
        ' case. The expected code is built from the lowercased address, so the address's letter
        ' case never changes the code. On success the code is kept in _LicenseCode for
        ' WriteUserSettings, and the version must again be exactly 200.
        IsLicenseEmailValid = False

        Dim ErrorMessageEmailAddressNotInLicenseFile As String = My.Resources.clsCheckLicenseStrings.ErrorMessageEmailAddressCodeInvalid
        Dim ErrorMessageEmailCodeInvalid As String = My.Resources.clsCheckLicenseStrings.ErrorMessageEmailAddressCodeInvalid
        Dim Version As Integer
        Dim CurrentEmailAddress As String
        Dim CurrentLicenseCode As String

        _ErrorMessage = Nothing
        _ExistsEmailAddressInLicenseFile = False

        CurrentEmailAddress = clsFunctions.GetEmailAddress()

        ' Both a non-empty code list and a non-empty current address are required; otherwise the
        ' result is False with ErrorMessage Nothing.
        If _LicenseCodesEmail IsNot Nothing AndAlso _LicenseCodesEmail.Count > 0 And Not String.IsNullOrEmpty(CurrentEmailAddress) Then

            For Each Codes As LizenzcodeEmail In _LicenseCodesEmail
                If String.Compare(CurrentEmailAddress, Codes.Email, True) = 0 Then
                    _ExistsEmailAddressInLicenseFile = True
                    ' Generator input is the lowercased address, "s", "200" and the edition type
                    ' passed in by the caller.
                    CurrentLicenseCode = GenerateEmailCode(CurrentEmailAddress.ToLower(), "S".ToLower(), (200).ToString(), EditionType)
                    If String.Compare(CurrentLicenseCode, Codes.Lizenzcode, True) = 0 Then
                        _CheckedItem = CurrentEmailAddress
                        _LicenseBase = enLicenseBase.LicenseBaseEmailFile
                        _LicenseCode = CurrentLicenseCode
                        IsLicenseEmailValid = True
                        _ErrorMessage = Nothing
                        Exit For
                    Else
                        _ErrorMessage = String.Format(ErrorMessageEmailCodeInvalid, CurrentEmailAddress)
                    End If
                End If
            Next
            If Not _ExistsEmailAddressInLicenseFile Then
                _ErrorMessage = String.Format(ErrorMessageEmailAddressNotInLicenseFile, CurrentEmailAddress)
            End If

            If IsLicenseEmailValid Then
                If Integer.TryParse(_LicenseVersion, Version) Then
                    If Version <> 200 Then
                        IsLicenseEmailValid = False
                        _ErrorMessage = String.Format(_ErrorMessageWrongVersion, 200)
                    End If
                Else
                    IsLicenseEmailValid = False
                    _ErrorMessage = _ErrorMessageLicenseVersionNotNumeric
                End If
            End If

        Else
            IsLicenseEmailValid = False
        End If

    End Function

    ''' <summary>
    ''' Ermittelt den LizenzCode (Hardware)
    ''' </summary>
    ''' <returns></returns>
    Private Function GetLicenseCode() As String

        ' Returns Nothing when _HwCodes is empty or Nothing.
        GetLicenseCode = Nothing

        Dim HwCode As clsHwCode
        If _HwCodes IsNot Nothing AndAlso _HwCodes.Count > 0 Then
            For IndexCode As Integer = 0 To _HwCodes.Count - 1
                HwCode = _HwCodes.Item(IndexCode)
                If String.Compare(HwCode.HardwareCode, _Info, True) = 0 Then
                    GetLicenseCode = HwCode.LicenseCode
                    Exit For
                End If
            Next
            ' If no entry matches _Info, the first entry's code is used, so one listed code is
            ' enough to fill _Code.
            If String.IsNullOrEmpty(GetLicenseCode) Then
                GetLicenseCode = _HwCodes.Item(0).LicenseCode
            End If
        End If

    End Function

    ''' <summary>
    ''' Setzt die Lizenzinformation
    ''' </summary>
    Private Sub SetLicenseInfo()

        ' Builds the display text from licensee and city; if either is empty, only the generic
        ' message is used. Example with _Count 1, licensee "A & B" and city "X": the
        ' single-license message, then " A && B, X".
        Dim MessageSingleLicense As String = My.Resources.clsCheckLicenseStrings.MessageSingleLicense
        Dim MessageLicenseFor As String = My.Resources.clsCheckLicenseStrings.MessageLicenseFor
        Dim MessageOnlyLicense As String = My.Resources.clsCheckLicenseStrings.MessageOnlyLicense

        If Not String.IsNullOrEmpty(_Licensee) AndAlso Not String.IsNullOrEmpty(_City) Then
            If _Count = 1 Then
                ' Doubling each ampersand makes it show as a single "&" in text controls that
                ' treat "&" as a mnemonic prefix.
                _LicenseInfo = MessageSingleLicense & Space(1) & _Licensee.Replace("&", "&&") & ", " & _City
            Else
                ' The non-single wording ends with a closing bracket appended after the city.
                _LicenseInfo = MessageLicenseFor & Space(1) & _Licensee.Replace("&", "&&") & ", " & _City & ")"
            End If
        Else
            _LicenseInfo = MessageOnlyLicense
        End If

    End Sub

    ''' <summary>
    ''' Ermittelt den E-Mail-Lizenz-Code
    ''' </summary>
    ''' <returns></returns>
    Private Function GetEmailLicenseCode() As String

        ' Recomputes the email code from the configured address and the current _EditionType.
        ' CheckLicense stores it after an online success so WriteUserSettings can persist it.
        Dim EmailAddress As String
        EmailAddress = clsFunctions.GetEmailAddress()
        Return GenerateEmailCode(EmailAddress.ToLower(), "S".ToLower(), (200).ToString(), _EditionType)

    End Function


    ''' <summary>
    ''' Testet die Lizenz
    ''' </summary>
    ''' <returns>Lizenz ist korrekt</returns>
    Public Function IsLicenseSidValid() As Boolean

        ' If the current SID is empty, CheckLicenseSid is not called and the function returns its
        ' default, False.
        _ExistsSidInLicenseFile = False

        Dim CurrentSid As String = clsFunctions.GetSidCurrentUser()

        If Not String.IsNullOrEmpty(CurrentSid) Then
            IsLicenseSidValid = CheckLicenseSid(CurrentSid)
        End If

    End Function

    ''' <summary>
    ''' Same matching pattern as IsLicenseEmailValid, but keyed by SID. It reads _LicenseCodesSid
    ''' and _EditionType, so GetLicenseSidInformation must run first. A success also marks the SID
    ''' as the license base.
    ''' </summary>
    Public Function CheckLicenseSid(Sid As String) As Boolean

        CheckLicenseSid = False

        Dim ErrorMessageSidNotInLicenseFile As String = My.Resources.clsCheckLicenseStrings.ErrorMessageSidNotInLicenseFile
        Dim ErrorMessageSidCodeInvalid As String = My.Resources.clsCheckLicenseStrings.ErrorMessageSidCodeInvalid
        Dim Version As Integer

        _ErrorMessage = Nothing

        For Each Codes As LizenzcodeSid In _LicenseCodesSid
            If String.Compare(Sid, Codes.SID, True) = 0 Then
                _ExistsSidInLicenseFile = True
                ' Generator input is the lowercased SID, "s", "200" and the file's edition type,
                ' encrypted under the password string given here.
                If String.Compare(GenerateSidCode(Sid.ToLower(), "S".ToLower(), (200).ToString(), "<SID_LICENSE_PASSWORD>", _EditionType), Codes.Lizenzcode, True) = 0 Then
                    _CheckedItem = Sid
                    _IsLicenseBaseSid = True
                    _LicenseBase = enLicenseBase.LicenseBaseSid
                    CheckLicenseSid = True
                    _ErrorMessage = Nothing
                    Exit For
                Else
                    _ErrorMessage = String.Format(ErrorMessageSidCodeInvalid, Sid)
                End If
            End If
        Next

        ' Overrides any code-mismatch message when the SID was not listed at all.
        If Not _ExistsSidInLicenseFile Then
            _ErrorMessage = ErrorMessageSidNotInLicenseFile
        End If

        If CheckLicenseSid Then
            If Integer.TryParse(_LicenseVersion, Version) Then
                If Version <> 200 Then
                    CheckLicenseSid = False
                    _ErrorMessage = String.Format(_ErrorMessageWrongVersion, 200)
                End If
            Else
                CheckLicenseSid = False
                _ErrorMessage = _ErrorMessageLicenseVersionNotNumeric
            End If
        End If

    End Function

    ''' <summary>
    ''' Uses the first adapter address with its dashes removed, e.g. "00-1A-2B-3C-4D-5E" becomes
    ''' "001A2B3C4D5E". Without an address, it uses the first processor ID instead. The result also
    ''' goes into _Info for GetLicenseCode.
    ''' </summary>
    Public Function GetHardwareInfo() As String

        _Info = clsFunctions.GetFirstMacAddress()
        If Not String.IsNullOrEmpty(_Info) Then
            _Info = _Info.Replace("-", String.Empty)
        Else
            _Info = clsFunctions.GetFirstProcessorID() 'Für VM-Windows
        End If

        Return _Info

    End Function

    ''' <summary>
    ''' Refreshes the adapter list used by IsLicenseValid. It normalizes _Info only if
    ''' GetHardwareInfo already set it; otherwise _Info becomes the processor ID.
    ''' </summary>
    Public Function GetCurrentHardwareCodes() As List(Of String)

        _CurrentHardwareCodes = clsFunctions.GetPhysicalMacAddresses()

        If Not String.IsNullOrEmpty(_Info) Then
            _Info = _Info.Replace("-", String.Empty)
        Else
            _Info = clsFunctions.GetFirstProcessorID() 'Für VM-Windows
        End If
        GetCurrentHardwareCodes = _CurrentHardwareCodes

    End Function

    ''' <summary>
    ''' Nothing or any value other than the Pro letter yields 0 (Standard).
    ''' </summary>
    Private Function GetEditionType() As Integer
        GetEditionType = 0
        If String.Compare(_Edition, _cProEdition, True) = 0 Then
            GetEditionType = _cEditionTypePro
        End If
    End Function

    ''' <summary>
    ''' Hex() gives uppercase digits without a leading zero, so values below 16 get the padding.
    ''' Example: {10, 171} gives "0AAB".
    ''' </summary>
    Private Function EncodeHex(ByVal X() As Byte) As String

        Dim I As Integer

        EncodeHex = ""
        For I = X.GetLowerBound(0) To X.GetUpperBound(0)
            If X(I) < 16 Then EncodeHex = EncodeHex & _cZero
            EncodeHex = EncodeHex & Hex(X(I))
        Next

    End Function

    ''' <summary>
    ''' Reads the string two characters at a time, e.g. "0AFF" gives {10, 255}. For an odd length
    ''' the array holds Length \ 2 bytes and the last character is ignored, so "ABC" gives {171}.
    ''' </summary>
    Public Function DecodeHex(ByVal S As String) As Byte()

        Dim I As Integer
        Dim Bytes(S.Length \ 2 - 1) As Byte

        For I = 0 To S.Length - 2 Step 2
            Bytes(I \ 2) = CByte(Val("&H" & S.Chars(I) & S.Chars(I + 1)))
        Next
        DecodeHex = Bytes

    End Function

    ''' <summary>
    ''' Derives the hardware license code. It keeps only the hex digits of the identifier, appends a
    ''' fixed hex fragment, the version "200" and the edition digit, then decodes the result into
    ''' bytes. It mixes those bytes in place with their checksum and position, and finally
    ''' re-encodes them as uppercase hex.
    ''' </summary>
    Private Function Generate(ByVal Info As String, EditionType As Integer) As String

        Generate = Nothing

        'Sonderzeichen entfernen
        Dim Pattern As String = "[^0123456789abcdefABCDEF]"
        Dim Replacement As String = String.Empty
        ' Example: "00-1a-2B" becomes "001a2B"; the letter case is kept and DecodeHex accepts
        ' either.
        Info = System.Text.RegularExpressions.Regex.Replace(Info, Pattern, Replacement)

        Dim HexCode As String = Hex(83)
        ' DecodeHex pairs the characters, so if the concatenated string has an odd length its
        ' final character does not enter the code.
        Dim Code() As Byte = DecodeHex(Info & HexCode & (200).ToString() & EditionType.ToString())
        Dim MaxX As Integer = Code.Length
        Dim CheckSum As Integer

        ' Byte sum reduced modulo 256 below, e.g. bytes {1, 2, 255} sum to 258 and give a checksum
        ' of 2.
        For X As Integer = 0 To Code.Length - 1
            CheckSum = CheckSum + Code(X)
        Next

        CheckSum = CheckSum Mod 256

        ' The bytes are changed in place, so each step reads its neighbour's already-updated
        ' value, and the last position wraps to position 0. With 8 bytes, X runs 0 to 91:
        ' positions 0 to 3 are mixed 12 times and positions 4 to 7 are mixed 11 times.
        For X As Integer = 0 To (Code.Length - 1) * 13
            ' Every operand is below 256, so the XOR result always fits back into a Byte.
            Code(X Mod MaxX) = Code(X Mod MaxX) Xor Code((X Mod MaxX + 1) Mod MaxX) Xor CheckSum Xor (X Mod 256)
        Next

        ' Output is uppercase hex, two characters per byte. The stored code is compared ignoring
        ' case, so lowercase stored codes still match.
        Generate = EncodeHex(Code)
    End Function

    Private Function GetExpirationDate() As Date

    End Function

    ''' <summary>
    ''' LizenzCode
    ''' </summary>
    ''' <param name="EmailAddress"></param>
    ''' <param name="ProgramCode"></param>
    ''' <param name="Version"></param>
    ''' <param name="EditionType"></param>
    ''' <returns></returns>
    Public Function GenerateEmailCode(EmailAddress As String, ProgramCode As String, Version As String, EditionType As Integer) As String

        Dim bytesToBeEncrypted() As Byte
        If EditionType = _cEditionTypePro Then
            bytesToBeEncrypted = System.Text.Encoding.UTF8.GetBytes(EmailAddress & _cUnderScore & ProgramCode & _cUnderScore & Version & _cUnderScore & EditionType.ToString())
        Else
            bytesToBeEncrypted = System.Text.Encoding.UTF8.GetBytes(EmailAddress & _cUnderScore & ProgramCode & _cUnderScore & Version)
        End If

        ' The SID scheme uses these bytes in reverse order, so the two schemes derive different
        ' keys from their passwords.
        Dim SaltBytes() As Byte = New Byte() {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}
        Dim pwdBytes As Byte() = System.Text.Encoding.UTF8.GetBytes("<EMAIL_LICENSE_PASSWORD>")
        ' Hash the password with SHA256
        pwdBytes = SHA256.Create().ComputeHash(pwdBytes)
        ' The password is first hashed to 32 bytes, and those bytes feed the PBKDF2 derivation
        ' inside AES_Encrypt.
        GenerateEmailCode = Convert.ToBase64String(AES_Encrypt(bytesToBeEncrypted, pwdBytes, SaltBytes))

    End Function

    ''' <summary>
    ''' LizenzCode
    ''' </summary>
    ''' <param name="Sid"></param>
    ''' <param name="ProgramCode"></param>
    ''' <param name="Version"></param>
    ''' <param name="pwd"></param>
    ''' <returns></returns>
    Private Function GenerateSidCode(Sid As String, ProgramCode As String, Version As String, pwd As String, EditionType As Integer) As String

        ' Same construction as GenerateEmailCode, but the caller supplies the password and the
        ' salt order is reversed.
        Dim bytesToBeEncrypted() As Byte
        If EditionType = _cEditionTypePro Then
            bytesToBeEncrypted = System.Text.Encoding.UTF8.GetBytes(Sid & _cUnderScore & ProgramCode & _cUnderScore & Version & _cUnderScore & EditionType.ToString())
        Else
            bytesToBeEncrypted = System.Text.Encoding.UTF8.GetBytes(Sid & _cUnderScore & ProgramCode & _cUnderScore & Version)
        End If
        Dim pwdBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(pwd)
        Dim saltBytes() As Byte = New Byte() {&H8, &H7, &H6, &H5, &H4, &H3, &H2, &H1}
        ' Hash the password with SHA256
        pwdBytes = SHA256.Create().ComputeHash(pwdBytes)

        GenerateSidCode = Convert.ToBase64String(AES_Encrypt(bytesToBeEncrypted, pwdBytes, saltBytes))

    End Function

    ''' <summary>
    ''' Derives a 32-byte key and then a 16-byte IV from one PBKDF2 stream with 1000 iterations; the
    ''' IV is the next 16 bytes after the key. CBC mode with the default PKCS7 padding makes the
    ''' output a multiple of 16 bytes, e.g. 20 input bytes give 32.
    ''' </summary>
    Private Function AES_Encrypt(bytesToBeEncrypted As Byte(), passwordBytes As Byte(), SaltBytes As Byte()) As Byte()

        Dim bytesEncrypted As Byte() = Nothing

        Using ms = New MemoryStream()
            Using AES = New RijndaelManaged()
                AES.KeySize = 256
                AES.BlockSize = 128

                Dim key = New Rfc2898DeriveBytes(passwordBytes, SaltBytes, 1000)
                AES.Key = key.GetBytes(AES.KeySize / 8)
                AES.IV = key.GetBytes(AES.BlockSize / 8)

                AES.Mode = CipherMode.CBC

                Using cs = New CryptoStream(ms, AES.CreateEncryptor(), CryptoStreamMode.Write)
                    cs.Write(bytesToBeEncrypted, 0, bytesToBeEncrypted.Length)
                    ' Closing the CryptoStream writes the final padded block. MemoryStream.ToArray
                    ' still works after the stream is closed, so the array read below is complete.
                    cs.Close()
                End Using
                bytesEncrypted = ms.ToArray()
            End Using
        End Using

        AES_Encrypt = bytesEncrypted

    End Function

    ''' <summary>
    ''' Tries the license sources in order: hardware file, SID file, email file, then the online
    ''' lookup. Only the first existing file is used, and the online lookup runs only when none
    ''' exists. Each file branch sets LicenseExpired and the invalid-license error on any failure,
    ''' including exceptions, which are rethrown. The online branch may fall back to a stored
    ''' next-check date as a grace period.
    ''' </summary>
    Public Async Function CheckLicense() As Task

        Dim Valid As Boolean = True
        Dim ErrorMessageLicenseInvalid As String = My.Resources.clsCheckLicenseStrings.ErrorLicenseInvalid
        Dim ErrorMessageLicenseExpired As String = My.Resources.clsCheckLicenseStrings.ErrorLicenseExpired

        Dim LicenseValid As Boolean
        Dim NextCheck As String

        If ExistsLicenseFileHardware() Then
            _LicenseBase = enLicenseBase.LicenseBaseHardware
            Try
                If GetLicenseInformation2() Then
                    ' Recomputed from the _Edition field, which GetLicenseInformation2 fills from
                    ' the Edition element when present.
                    _EditionType = GetEditionType()
                    If IsLicenseValid(_EditionType) Then
                        _LicenseState = enLicenseState.LicenseRegisteredTrial
                        SetLicenseInfo()
                    Else
                        Valid = False
                    End If
                Else
                    Valid = False
                End If
            Catch ex As Exception
                Valid = False
                ' The Finally block still runs before the rethrow reaches the caller, so
                ' LicenseState and LicenseError are set even when an exception propagates.
                Throw New Exception(ex.Message)
            Finally
                If Not Valid Then
                    _LicenseState = enLicenseState.LicenseExpired
                    _LicenseError = ErrorMessageLicenseInvalid
                End If
            End Try
        Else
            If ExistsLicenseFileSid() Then
                _IsLicenseBaseSid = True
                Try
                    If GetLicenseSidInformation() Then
                        If IsLicenseSidValid() Then
                            _LicenseState = enLicenseState.LicenseRegisteredTrial
                            SetLicenseInfo()
                        Else
                            Valid = False
                        End If
                    Else
                        Valid = False
                    End If
                Catch ex As Exception
                    Valid = False
                    Throw New Exception(ex.Message)
                Finally
                    If Not Valid Then
                        _LicenseState = enLicenseState.LicenseExpired
                        _LicenseError = ErrorMessageLicenseInvalid
                    End If
                End Try
            Else
                If ExistsLicenseFileEmail() Then
                    ' These flags are set before the file is read, so they stay set even when
                    ' validation fails.
                    pIsUserLicense = True
                    pIsUserLicenseFromFile = True
                    _IsLicenseBaseEmail = True
                    Try
                        If GetLicenseEmailInformation() Then
                            If IsLicenseEmailValid(_EditionType) Then
                                ' A valid email file counts as a confirmed registration, so the
                                ' WriteUserSettings call below also refreshes the next-check date.
                                _ResultEmailRegistration = enResultEmailRegistration.EmailRegistered
                                _LicenseState = enLicenseState.LicenseRegisteredTrial
                                SetLicenseInfo()
                                WriteUserSettings()
                            Else
                                Valid = False
                            End If
                        Else
                            Valid = False
                        End If
                    Catch ex As Exception
                        Valid = False
                        Throw New Exception(ex.Message)
                    Finally
                        If Not Valid Then
                            _LicenseState = enLicenseState.LicenseExpired
                            _LicenseError = ErrorMessageLicenseInvalid
                        End If
                    End Try
                Else

                    pIsUserLicense = True
                    _LicenseBase = enLicenseBase.LicenseBaseEmail
                    ' CheckUserLicense returns False on any exception, so a failed connection
                    ' lands in the fallback below.
                    LicenseValid = Await CheckUserLicense()
                    If Not LicenseValid Then
                        ' Without an online confirmation, a stored next-check date may still keep
                        ' the license valid.
                        NextCheck = clsFunctions.GetVBSetting(clsFunctions.GetRegKeyNextCheck)
                        If Not String.IsNullOrEmpty(NextCheck) Then
                            ' Only a server-side access error (status 400 or 500) allows the grace
                            ' period. Any other outcome deletes the stored date, so later runs get
                            ' no grace.
                            If _ResultEmailRegistration = enResultEmailRegistration.AccessError Then
                                Dim DateToCheck As Date = GetDateFromUserSettingsStringEncrypted(NextCheck)
                                ' The decoded date must lie after today. Dates that failed the
                                ' bound in GetDateFromUserSettingsStringEncrypted arrive as
                                ' Date.MinValue and are rejected here.
                                If DateToCheck > Date.MinValue AndAlso DateToCheck > Today Then
                                    LicenseValid = True
                                End If
                            Else
                                clsFunctions.DeleteVBSetting(clsFunctions.GetRegKeyNextCheck)
                            End If
                        End If
                    End If
                    If LicenseValid Then
                        _LicenseState = enLicenseState.LicenseRegisteredTrial
                        SetLicenseInfo()
                        ' The code is derived locally from the address and edition, then persisted
                        ' by WriteUserSettings together with the refreshed settings.
                        _LicenseCode = GetEmailLicenseCode()
                        WriteUserSettings()
                    Else
                        _LicenseState = enLicenseState.LicenseNotRegistered
                        If GetExpirationDate() < Date.Today Then
                            _LicenseState = enLicenseState.LicenseExpired
                            _LicenseError = ErrorMessageLicenseExpired
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks up the configured address online and copies licensee, city, version and edition from
    ''' the reply. It returns True only when a reply arrived and its version parses to 200 or more.
    ''' Any exception is swallowed and gives False.
    ''' </summary>
    Private Async Function CheckUserLicense() As Task(Of Boolean)
        Dim EmailAddress As String
        Dim CustomerFound As Boolean
        _ErrorMessage = Nothing
        EmailAddress = clsFunctions.GetEmailAddress()
        If Not String.IsNullOrEmpty(EmailAddress) Then
            Try
                Dim License As clsLicense = Await GetCustomer(EmailAddress)
                If License IsNot Nothing Then
                    _Licensee = License.CustomerName
                    _City = License.City
                    _LicenseVersion = License.Version
                    _EditionType = License.EditionType
                    _EditionValidTo = License.EditionValidTo
                    ' A Pro edition whose valid-to date has passed falls back to Standard before
                    ' the code and settings are derived.
                    If _EditionType = _cEditionTypePro AndAlso _EditionValidTo > Date.MinValue AndAlso _EditionValidTo < Today Then
                        _EditionType = _cEditionTypeStandard
                    End If
                    _CheckedItem = EmailAddress
                    Dim Version As Integer
                    If Integer.TryParse(_LicenseVersion, Version) Then
                        ' Unlike the file checks, which demand exactly 200, the online check
                        ' accepts any version of 200 or higher.
                        If Version >= 200 Then
                            CustomerFound = True
                        End If
                    End If

                End If
            Catch ex As Exception

            End Try
        End If
        Return CustomerFound
    End Function

    ''' <summary>
    ''' Posts a JSON body of the form {"email": address} and maps the HTTP status onto the
    ''' registration result. Status 200 deserializes the license. Status 400 and 500 mark an access
    ''' error and keep the response text as ErrorMessage. Status 404 marks the address as not
    ''' registered. Any other status returns Nothing and leaves _ResultEmailRegistration unchanged.
    ''' </summary>
    Public Async Function GetCustomer(Email As String) As Task(Of clsLicense)
        Dim License As clsLicense = Nothing
        Try
            Dim PostContent As String
            Dim PostBody As JObject = New JObject(
                New JProperty("email", Email))
            PostContent = PostBody.ToString()
            ' Reset before each request, so IsAccessError reflects only the latest lookup.
            _IsAccessError = False
            Dim Httpcontent As StringContent = New StringContent(PostContent, Encoding.UTF8, "application/json")
            ' ServicePointManager settings apply process-wide, so this also affects other HTTP
            ' calls made by the process.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Using Client As New HttpClient
                Using Response As HttpResponseMessage = Await Client.PostAsync("https://licenseserver.example/api/GetLicenseVersionEditionSerienmail?code=<FUNCTION_KEY>", Httpcontent)

                    Using content As HttpContent = Response.Content
                        Dim StringResponse As String = Await content.ReadAsStringAsync
                        If Response.StatusCode = HttpStatusCode.OK Then
                            License = JsonConvert.DeserializeObject(Of clsLicense)(StringResponse)
                            _ResultEmailRegistration = enResultEmailRegistration.EmailRegistered
                        ElseIf Response.StatusCode = HttpStatusCode.BadRequest Then
                            _ErrorMessage = StringResponse
                            _IsAccessError = True
                            _ResultEmailRegistration = enResultEmailRegistration.AccessError
                        ElseIf Response.StatusCode = HttpStatusCode.InternalServerError Then
                            _ErrorMessage = StringResponse
                            _IsAccessError = True
                            _ResultEmailRegistration = enResultEmailRegistration.AccessError
                        ElseIf Response.StatusCode = HttpStatusCode.NotFound Then
                            _ResultEmailRegistration = enResultEmailRegistration.EmailNotRegistered
                            _ErrorMessage = StringResponse
                        End If
                    End Using

                End Using
            End Using
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace; CheckUserLicense catches the exception.
            Throw
        End Try
        Return License
    End Function

End Class

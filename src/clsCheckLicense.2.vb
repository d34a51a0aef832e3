' Locates a license file, reads it and checks its stored code against one computed from local
' hardware. When no file exists it asks an online service by e-mail address instead. CheckLicense
' drives the flow: without a file it awaits CheckUserLicense, which calls GetCustomer; with a file
' it runs GetLicenseInformation2 and then IsLicenseValid, recording the result in LicenseState,
' LicenseError and LicenseInfo. The reading methods, GetHardwareInfo, GetLicenseCode and
' SetLicenseInfo share results through private fields, so reading must come before validation.
' Reading and saving report failure by throwing, never by returning False.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Xml
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class clsCheckLicense
    Private Const _cZero As String = "0"

    Private _LicenseFile As String
    ''' <summary>
    ''' Cached hardware identifier. It stays Nothing until GetHardwareInfo runs, which
    ''' IsLicenseValid and GetLicenseInformation2 trigger on demand.
    ''' </summary>
    Private _Info As String = Nothing
    ''' <summary>
    ''' Rebuilt on each GetLicenseInformation2 call, with one entry per Lizenzcode element in
    ''' document order. SaveLicenseInformation2 iterates it, so it must have been filled first.
    ''' </summary>
    Private _HwCodes As List(Of clsHwCode)
    Private _License As clsLicense

    Private _ErrorMessage As String
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property
    Public Property LicenseFile() As String
        Get
            Return _LicenseFile
        End Get
        Set(value As String)
            _LicenseFile = value
        End Set
    End Property
    ''' <summary>
    ''' Written by CheckLicense: 2 when a license is confirmed, 1 when the online lookup fails, and
    ''' 3 together with LicenseError when the file check fails or the expiry test is met.
    ''' </summary>
    Private _LicenseState As Integer
    Public Property LicenseState() As Integer
        Get
            Return _LicenseState
        End Get
        Set(value As Integer)
            _LicenseState = value
        End Set
    End Property

    Private _LicenseError As String
    Public Property LicenseError() As String
        Get
            Return _LicenseError
        End Get
        Set(value As String)
            _LicenseError = value
        End Set
    End Property

    Private _LicenseInfo As String
    Public Property LicenseInfo() As String
        Get
            Return _LicenseInfo
        End Get
        Set(value As String)
            _LicenseInfo = value
        End Set
    End Property

    Private _Licensee As String
    Public Property Licensee() As String
        Get
            Return _Licensee
        End Get
        Set(value As String)
            _Licensee = value
        End Set
    End Property

    Private _City As String
    Public Property City() As String
        Get
            Return _City
        End Get
        Set(value As String)
            _City = value
        End Set
    End Property

    Private _LicenseVersion As String
    Public Property LicenseVersion() As String
        Get
            Return _LicenseVersion
        End Get
        Set(value As String)
            _LicenseVersion = value
        End Set
    End Property

    Private _ProductCode As String
    Public Property ProductCode() As String
        Get
            Return _ProductCode
        End Get
        Set(value As String)
            _ProductCode = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by SetLicenseInfo, where exactly 1 selects the single-license text and any other
    ''' value, including the default 0, selects the multiple-license text.
    ''' </summary>
    Private _Count As Integer
    Public Property Count() As Integer
        Get
            Return _Count
        End Get
        Set(value As Integer)
            _Count = value
        End Set
    End Property

    ''' <summary>
    ''' Set straight from the file by GetLicenseInformation or chosen by GetLicenseCode.
    ''' IsLicenseValid accepts it only if it equals Generate applied to the hardware identifier.
    ''' </summary>
    Private _Code As String                     ' Lizenzcode
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(value As String)
            _Code = value
        End Set
    End Property

    ''' <summary>
    ''' Only resolves the path here; nothing is read until a reading method or CheckLicense runs.
    ''' </summary>
    Public Sub New()
        ' Konstruktor
        _LicenseFile = GetLicenseFile()
    End Sub

    ''' <summary>
    ''' Prefers a file inside two nested folders under the common application data folder, and falls
    ''' back to the assembly's directory when either folder is missing. Only the folders are tested;
    ''' whether the file exists is left to ExistsLicenseFile.
    ''' </summary>
    Private Function GetLicenseFile() As String
        Dim strFolder As String
        Dim strLicenseFile As String = Nothing

        strFolder = clsFunctions.GetFolderCommonApplicationData()
        strFolder = System.IO.Path.Combine(strFolder, "ZalraRen")
        If clsFunctions.DirectoryExists(strFolder) Then
            strFolder = System.IO.Path.Combine(strFolder, "Serienmail")
            If clsFunctions.DirectoryExists(strFolder) Then
                strLicenseFile = System.IO.Path.Combine(strFolder, "SELVEVIK_Lizenz.xml")
            End If
        End If

        If strLicenseFile Is Nothing Then
            ' Alte Version
            strFolder = clsFunctions.GetDirectoryOfAssembly()
            strLicenseFile = System.IO.Path.Combine(strFolder, "SELVEVIK_Lizenz.xml")
        End If

        Return strLicenseFile
    End Function

    ''' <summary>
    ''' Reads the serializer-based layout of four fields (licensee, city, product, code) into the
    ''' matching private fields. It returns True whenever it returns; a missing path, an unreadable
    ''' file, or a missing licensee or code all throw instead.
    ''' </summary>
    Public Function GetLicenseInformation() As Boolean
        Dim oFileStream As System.IO.FileStream
        Dim oLicenseFile As LicenseFile
        Dim bOK As Boolean = True

        If _LicenseFile IsNot Nothing Then
            Try
                Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(LicenseFile))
                Dim file As New System.IO.StreamReader(_LicenseFile)
                oLicenseFile = serializer.Deserialize(file)
                file.Close()

                With oLicenseFile
                    _Licensee = .Lizenznehmer
                    _City = .Ort
                    _ProductCode = .Produkt
                    _Code = .Lizenzcode
                End With

                ' Lizenzinformation ermitteln
                SetLicenseInfo()

                ' Runs after SetLicenseInfo, so LicenseInfo is already updated even when the file
                ' is rejected here. This throw is caught below and rethrown with the same message,
                ' as a plain Exception.
                If _Licensee Is Nothing OrElse _Code Is Nothing Then
                    bOK = False
                    Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorStructureFile)
                End If
            Catch ex As Exception
                bOK = False
                Throw New Exception(ex.Message)
            End Try
        Else
            bOK = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

        Return bOK
    End Function

    ''' <summary>
    ''' Reads the XmlWriter-based layout, which adds a version and can hold several Lizenzcode
    ''' elements, each with an id attribute naming the hardware code it belongs to. After parsing,
    ''' it makes sure the hardware identifier is known and stores the matching code in Code, ready
    ''' for IsLicenseValid.
    ''' </summary>
    Public Function GetLicenseInformation2() As Boolean
        Dim xmlLicense As New XmlDocument
        Dim xmlNodes As XmlNodeList
        Dim xmlNodeX As XmlNode
        Dim bOK As Boolean = True
        Dim strLizenzcode As String
        Dim strIdCode As String = Nothing

        If _LicenseFile IsNot Nothing Then
            Try
                _HwCodes = New List(Of clsHwCode)

                xmlLicense.Load(_LicenseFile)

                ' Lizenznehmer
                xmlNodeX = xmlLicense.SelectSingleNode("/LicenseFile/Lizenznehmer")
                ' A missing element leaves the existing field value unchanged rather than clearing
                ' it.
                If xmlNodeX IsNot Nothing Then
                    _Licensee = xmlNodeX.InnerText
                End If

                ' Ort
                xmlNodeX = xmlLicense.SelectSingleNode("/LicenseFile/Ort")
                If xmlNodeX IsNot Nothing Then
                    _City = xmlNodeX.InnerText
                End If

                ' Version
                xmlNodeX = xmlLicense.SelectSingleNode("/LicenseFile/Version")
                If xmlNodeX IsNot Nothing Then
                    _LicenseVersion = xmlNodeX.InnerText
                End If

                ' Lizenzcode bzw. Lizenzcodes
                xmlNodes = xmlLicense.SelectNodes("/LicenseFile/Lizenzcode")
                For intI As Integer = 0 To xmlNodes.Count - 1
                    xmlNodeX = xmlNodes.Item(intI)
                    If xmlNodeX.Attributes.Count > 0 Then
                        Dim xmlNodeY As XmlNode = xmlNodeX.Attributes.GetNamedItem("id")
                        If xmlNodeY IsNot Nothing Then
                            strIdCode = xmlNodeY.Value
                        Else
                            strIdCode = Nothing
                        End If
                    End If
                    ' The element text is the license code, and the id attribute value becomes the
                    ' hardware code that GetLicenseCode matches against.
                    strLizenzcode = xmlNodeX.InnerText
                    _HwCodes.Add(New clsHwCode(strIdCode, strLizenzcode))
                Next

                ' Lizenzinformation ermitteln
                SetLicenseInfo()

                ' A licensee and at least one code are required. City and version may be absent
                ' here; the version is judged later by IsLicenseValid.
                If _Licensee Is Nothing OrElse _HwCodes.Count = 0 Then
                    bOK = False
                    Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorStructureFile)
                End If

                If String.IsNullOrEmpty(_Info) Then
                    _Info = GetHardwareInfo()
                End If
                _Code = GetLicenseCode()

            Catch ex As Exception
                bOK = False
                Throw New Exception(ex.Message)
            End Try
        Else
            bOK = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

        Return bOK
    End Function

    ''' <summary>
    ''' Writes the four-field serializer layout and replaces any existing file. The version and the
    ''' per-hardware codes are not part of this layout.
    ''' </summary>
    Public Function SaveLicenseInformation() As Boolean
        Dim oFileStream As System.IO.FileStream
        Dim oLicenseFile As New LicenseFile
        Dim bOK As Boolean = True

        If _LicenseFile IsNot Nothing Then
            Try
                With oLicenseFile
                    .Lizenznehmer = _Licensee
                    .Ort = _City
                    .Produkt = _ProductCode
                    .Lizenzcode = _Code
                End With

                ' Speicherorte zur Serialisierung erstellen
                Dim serializer As New System.Xml.Serialization.XmlSerializer(oLicenseFile.GetType)
                oFileStream = New System.IO.FileStream(_LicenseFile, System.IO.FileMode.Create)

                ' Objekt serialisieren
                serializer.Serialize(oFileStream, oLicenseFile)

                ' Stream freigeben
                oFileStream.Close()
            Catch ex As Exception
                bOK = False
                ' The message is prefixed with the file path, so it shows which file could not be
                ' written.
                Throw New Exception(My.Resources.clsCheckLicenseStrings.MessageLicenseFile & Space(1) & _LicenseFile & Environment.NewLine & ex.Message)
            End Try
        Else
            bOK = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

        Return bOK
    End Function

    ''' <summary>
    ''' Writes the layout that GetLicenseInformation2 reads: licensee, city, product and version,
    ''' then one Lizenzcode element per entry of the code list, in list order.
    ''' </summary>
    Public Function SaveLicenseInformation2() As Boolean
        Dim bOK As Boolean = True

        If _LicenseFile IsNot Nothing Then
            Try
                Dim xmlWriter As XmlWriter = XmlWriter.Create(_LicenseFile)

                xmlWriter.WriteStartDocument()
                xmlWriter.WriteStartElement("LicenseFile")
                xmlWriter.WriteElementString("Lizenznehmer", _Licensee)
                xmlWriter.WriteElementString("Ort", _City)
                xmlWriter.WriteElementString("Produkt", _ProductCode)
                xmlWriter.WriteElementString("Version", _LicenseVersion)

                Dim oHwCode As clsHwCode
                Dim intI As Integer
                For intI = 0 To _HwCodes.Count - 1
                    oHwCode = _HwCodes.Item(intI)
                    xmlWriter.WriteStartElement("Lizenzcode")
                    ' The hardware code goes into the id attribute and the license code into the
                    ' element text, matching what the reader expects.
                    xmlWriter.WriteAttributeString("id", oHwCode.HardwareCode)
                    xmlWriter.WriteValue(oHwCode.LicenseCode)
                    xmlWriter.WriteEndElement()
                Next

                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndDocument()
                xmlWriter.Flush()
                xmlWriter.Close()

                xmlWriter = Nothing
            Catch ex As Exception
                bOK = False
                Throw New Exception(My.Resources.clsCheckLicenseStrings.MessageLicenseFile & Space(1) & _LicenseFile & Environment.NewLine & ex.Message)
            End Try
        Else
            bOK = False
            Throw New Exception(My.Resources.clsCheckLicenseStrings.ErrorFileMissing)
        End If

        Return bOK
    End Function

    Public Function ExistsLicenseFile() As Boolean
        If Me.LicenseFile Is Nothing Then
            Return False
        Else
            Return System.IO.File.Exists(_LicenseFile)
        End If
    End Function

    ''' <summary>
    ''' Regenerates the expected code from the hardware identifier and requires an exact match with
    ''' Code. It then requires Version to parse as the integer 200. An empty identifier or code
    ''' fails at once. For example, a Version of "201" or "2.0" fails even when the code matches.
    ''' </summary>
    Public Function IsLicenseValid() As Boolean
        Dim bValid As Boolean = True

        If _Info Is Nothing Then
            _Info = GetHardwareInfo()
        End If

        If Not String.IsNullOrEmpty(_Info) Then
            If Not String.IsNullOrEmpty(_Code) Then
                bValid = _Code = Generate(_Info)
                If bValid Then
                    Dim intLizenzversion As Integer
                    If Integer.TryParse(_LicenseVersion, intLizenzversion) Then
                        ' Only exactly 200 is accepted here, whereas CheckUserLicense accepts any
                        ' version of 200 or more.
                        If 200 <> intLizenzversion Then
                            bValid = False
                        End If
                    Else
                        bValid = False
                    End If
                End If
            Else
                bValid = False
            End If
        Else
            bValid = False
        End If

        Return bValid
    End Function

    ''' <summary>
    ''' Returns the license code of the entry whose hardware code equals the identifier, compared
    ''' without regard to case. Returns Nothing when the list is absent or empty.
    ''' </summary>
    Private Function GetLicenseCode() As String
        Dim oHwCode As clsHwCode
        Dim strLicenseCode As String = Nothing

        If _HwCodes IsNot Nothing AndAlso _HwCodes.Count > 0 Then
            For intI As Integer = 0 To _HwCodes.Count - 1
                oHwCode = _HwCodes.Item(intI)
                If String.Compare(oHwCode.HardwareCode, _Info, True) = 0 Then
                    strLicenseCode = oHwCode.LicenseCode
                    Exit For
                End If
            Next
            ' Without a match, the first entry's code is used. IsLicenseValid still has a code to
            ' compare, but passes only if it equals the code generated for this machine.
            If String.IsNullOrEmpty(strLicenseCode) Then
                ' Prüfbedingung, keine Lizenzcode gefunden
                ' Möglicherweise sollte die ermittelte Hardwareinfos mit gespeicherten verglichen werden
                ' Breits einen ungültigen Lizenzcode gelesen, keinen Vergleich mehr
                strLicenseCode = _HwCodes.Item(0).LicenseCode
            End If
        End If

        Return strLicenseCode
    End Function

    ''' <summary>
    ''' Builds LicenseInfo from resource texts. Licensee and city must both be non-empty; otherwise
    ''' the generic license text is used.
    ''' </summary>
    Private Sub SetLicenseInfo()
        Dim strLicense As String = My.Resources.clsCheckLicenseStrings.MessageSingleLicense
        Dim strMultipleLicense As String = My.Resources.clsCheckLicenseStrings.MessageLicenseFor
        Dim strLicenseInfo As String = My.Resources.clsCheckLicenseStrings.MessageOnlyLicense

        If Not String.IsNullOrEmpty(_Licensee) AndAlso Not String.IsNullOrEmpty(_City) Then
            If _Count = 1 Then
                _LicenseInfo = strLicense & Space(1) & _Licensee.Replace("&", "&&") & ", " & _City
            Else
                _LicenseInfo = strMultipleLicense & Space(1) & _Licensee.Replace("&", "&&") & ", " & _City & ")"
            End If
        Else
            _LicenseInfo = strLicenseInfo
        End If
    End Sub

    ''' <summary>
    ''' Prefers the first MAC address with its hyphens removed, so 00-1A-2B-3C-4D-5E becomes
    ''' 001A2B3C4D5E. Falls back to the first processor ID when no address is returned. The result
    ''' is cached in _Info as well as returned.
    ''' </summary>
    Public Function GetHardwareInfo() As String
        _Info = clsFunctions.GetFirstMacAddress()
        If Not String.IsNullOrEmpty(_Info) Then
            _Info = _Info.Replace("-", String.Empty)
        Else
            _Info = clsFunctions.GetFirstProcessorID()
        End If

        Return _Info
    End Function

    ''' <summary>
    ''' Turns bytes into uppercase hex, two characters per byte; for example, {10, 255} becomes
    ''' 0AFF.
    ''' </summary>
    Private Function EncodeHex(ByVal X() As Byte) As String
        Dim S As String
        Dim i As Integer

        S = String.Empty
        For i = X.GetLowerBound(0) To X.GetUpperBound(0)
            If X(i) < 16 Then S = S & _cZero
            S = S & Hex(X(i))
        Next
        Return S
    End Function

    ''' <summary>
    ''' Reads hex digits in pairs; for example, 0AFF gives {10, 255}. A trailing odd character is
    ''' ignored, and an empty string gives an empty array.
    ''' </summary>
    Public Function DecodeHex(ByVal S As String) As Byte()
        Dim Result As Byte()
        Dim i As Integer

        ReDim Result(S.Length \ 2 - 1)
        For i = 0 To S.Length - 2 Step 2
            Result(i \ 2) = CByte(Val("&H" & S.Chars(i) & S.Chars(i + 1)))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Derives the expected license code from a hardware identifier. Non-hex characters are
    ''' stripped, a fixed six-digit suffix is appended, and the resulting bytes are mixed in place.
    ''' The result is hex of the same byte count.
    ''' </summary>
    Private Function Generate(ByVal Info As String) As String
        Dim tpInfo() As Byte, n As Integer
        Dim d As Integer, y As Integer, Z As Integer, t() As Byte
        Dim strInfo As String
        Dim ModeA As Integer

        strInfo = System.Text.RegularExpressions.Regex.Replace(Info, "[^0123456789abcdefABCDEF]", "")
        ' With a 12-digit MAC the string has 18 digits, so tpInfo holds 9 bytes. An odd total
        ' length drops the final suffix digit in DecodeHex.
        tpInfo = DecodeHex(strInfo & Hex(&H53) & "200" & _cZero)

        n = tpInfo.Length
        For y = 0 To tpInfo.Length - 1
            ModeA = ModeA + tpInfo(y)
        Next y
        ' ModeA is the byte sum reduced to one byte, so every operand of the XOR below is under
        ' 256 and CByte cannot overflow.
        ModeA = ModeA Mod 256
        ' Runs (n - 1) * 13 + 1 times, cycling over the bytes. For 9 bytes that is 105 steps, so
        ' each byte is mixed eleven or twelve times with its already updated right neighbour,
        ' wrapping from the last byte to the first.
        For y = 0 To (tpInfo.Length - 1) * 13
            tpInfo(y Mod n) = CByte(tpInfo(y Mod n) Xor tpInfo(((y Mod n) + 1) Mod n) Xor ModeA Xor (y Mod 256))
        Next
        Return EncodeHex(tpInfo)
    End Function

    Private Function GetExpirationDate() As Date
        Dim dtmExeration As Date

        Return dtmExeration
    End Function

    ''' <summary>
    ''' Returns a Task, so callers must await it before reading LicenseState, LicenseError or
    ''' LicenseInfo.
    ''' </summary>
    Public Async Function CheckLicense() As Task
        Dim bSuccessed As Boolean = True
        Dim strErrorLicense As String = My.Resources.clsCheckLicenseStrings.ErrorLicenseInvalid
        Dim strErrorDate As String = My.Resources.clsCheckLicenseStrings.ErrorLicenseExpired

        ' Without a license file, the online lookup by e-mail is used, and pIsUserLicense is set
        ' before it.
        If Not Me.ExistsLicenseFile Then
            pIsUserLicense = True
            If Await Me.CheckUserLicense() Then
                Me.LicenseState = 2
                Me.SetLicenseInfo()
            Else
                Me.LicenseState = 1
                If Me.GetExpirationDate < Date.Today Then
                    Me.LicenseState = 3
                    Me.LicenseError = strErrorDate
                End If
            End If
        Else
            Try
                ' Reading must succeed first, because IsLicenseValid relies on the code and
                ' identifier that the read leaves in the fields.
                bSuccessed = Me.GetLicenseInformation2()
                If bSuccessed Then
                    bSuccessed = Me.IsLicenseValid()
                    If bSuccessed Then
                        Me.LicenseState = 2
                        Me.SetLicenseInfo()
                    Else
                        bSuccessed = False
                    End If
                Else
                    bSuccessed = False
                End If
            Catch ex As Exception
                bSuccessed = False
                Throw New Exception(ex.Message)
            Finally
                ' Runs after a False result and after an exception alike, so LicenseState is 3
                ' even though the exception is still passed on.
                If Not bSuccessed Then
                    Me.LicenseState = 3
                    Me.LicenseError = strErrorLicense
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' Looks up the license by the user's e-mail address and copies licensee, city and version from
    ''' the reply. Succeeds when the version parses to 200 or more. Clears ErrorMessage first, so it
    ''' reflects only this lookup.
    ''' </summary>
    Private Async Function CheckUserLicense() As Task(Of Boolean)
        Dim bSuccessed As Boolean = False
        Dim intLizenzversion As Integer
        Dim oLicense As clsLicense
        Dim strEmail As String

        _ErrorMessage = Nothing

        strEmail = clsFunctions.GetEmailAddress()
        ' No address means no network call and a False result.
        If String.IsNullOrEmpty(strEmail) Then
            Return bSuccessed
        End If

        Try
            oLicense = Await Me.GetCustomer(strEmail)

            If oLicense IsNot Nothing Then
                _Licensee = oLicense.CustomerName
                _City = oLicense.City
                _LicenseVersion = oLicense.Version

                If Integer.TryParse(_LicenseVersion, intLizenzversion) Then
                    If intLizenzversion >= 200 Then
                        bSuccessed = True
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' Any exception from GetCustomer ends up here as False, leaving the state decision to
        ' CheckLicense.
        Return bSuccessed
    End Function

    ''' <summary>
    ''' Posts a JSON body with a single email property to the fixed service endpoint and, on a 200
    ''' reply, deserializes the body into clsLicense. On 400, 404 or 500 the body text goes into
    ''' ErrorMessage and Nothing is returned. Any other status also returns Nothing, with
    ''' ErrorMessage untouched.
    ''' </summary>
    Public Async Function GetCustomer(Email As String) As Task(Of clsLicense)
        Dim strApiUrl As String = "https://license-service.example/api/GetLicenseVersionSerienmail?code=YOUR_FUNCTION_KEY"
        Dim oLicense As clsLicense = Nothing

        Dim oJsonObject As JObject
        Dim oJsonProperty As JProperty
        Dim strJsonObject As String
        Dim oContent As StringContent
        Dim strResponse As String

        oLicense = Nothing
        oJsonProperty = New JProperty("email", Email)
        oJsonObject = New JObject(oJsonProperty)
        strJsonObject = oJsonObject.ToString

        oContent = New StringContent(strJsonObject, Encoding.UTF8, "application/json")
        ' This setting is process-wide, so it also limits later connections made through
        ' ServicePointManager to TLS 1.2.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Try
            Using oClient As New HttpClient
                Using oResponse As HttpResponseMessage = Await oClient.PostAsync(strApiUrl, oContent)
                    Using oContentResponse As HttpContent = oResponse.Content
                        strResponse = Await oContentResponse.ReadAsStringAsync()

                        'Check if the response has the Ok status
                        If oResponse.StatusCode = HttpStatusCode.OK Then
                            oLicense = JsonConvert.DeserializeObject(Of clsLicense)(strResponse)

                        ElseIf oResponse.StatusCode = HttpStatusCode.BadRequest Then
                            _ErrorMessage = strResponse

                        ElseIf oResponse.StatusCode = HttpStatusCode.InternalServerError Then
                            _ErrorMessage = strResponse

                        ElseIf oResponse.StatusCode = HttpStatusCode.NotFound Then
                            _ErrorMessage = strResponse
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Rethrowing without an argument keeps the original stack trace.
            Throw
        End Try

        Return oLicense
    End Function

End Class

Imports System.Collections.Generic
Imports System.Xml.Serialization

'wird benötigt um mehrere lizenz-Dateien zu erstellen 
<Serializable()>
Public Class LicenseFileEmail

    '=== public variables =================================================================================

    Private _Lizenznehmer As String
    ''' <summary>
    ''' License file whose codes are keyed by e-mail address; XmlSerializer writes each public
    ''' property as a child element named after it, and the parameterless constructor is what lets
    ''' it create the object when reading a file back.
    ''' </summary>
    Public Property Lizenznehmer() As String
        Get
            Return _Lizenznehmer
        End Get
        Set(ByVal Value As String)
            _Lizenznehmer = Value
        End Set
    End Property

    Private _Ort As String
    Public Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(ByVal Value As String)
            _Ort = Value
        End Set
    End Property

    Private _Produkt As String
    Public Property Produkt() As String
        Get
            Return _Produkt
        End Get
        Set(ByVal Value As String)
            _Produkt = Value
        End Set
    End Property

    ''' <summary>
    ''' Version is not set by the five-argument constructor, so it stays 0 unless assigned
    ''' afterwards.
    ''' </summary>
    Private _Version As Integer
    Public Property Version As Integer
        Get
            Return _Version
        End Get
        Set(ByVal value As Integer)
            _Version = value
        End Set
    End Property

    Private _Edition As String
    Public Property Edition() As String
        Get
            Return _Edition
        End Get
        Set(ByVal Value As String)
            _Edition = Value
        End Set
    End Property

    Private _Lizenzcodes As List(Of LizenzcodeEmail)
    ''' <summary>
    ''' Each list entry is written as a Lizenzcode element inside a Lizenzcodes wrapper, so one file
    ''' can carry codes for several addresses; an entry with Email set to E and Lizenzcode set to C
    ''' comes out as &lt;Lizenzcode Email="E"&gt;C&lt;/Lizenzcode&gt;.
    ''' </summary>
    <XmlArrayItem("Lizenzcode")>
    Public Property Lizenzcodes() As List(Of LizenzcodeEmail)
        Get
            Return _Lizenzcodes
        End Get
        Set(ByVal Value As List(Of LizenzcodeEmail))
            _Lizenzcodes = Value
        End Set
    End Property

    '=== public functions =================================================================================

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The caller's list is stored by reference, not copied, so later changes to that list show up
    ''' in this object too.
    ''' </summary>
    Public Sub New(Lizenznehmer As String, Ort As String, Produkt As String, Edition As String, Lizenzcode As List(Of LizenzcodeEmail))
        _Lizenznehmer = Lizenznehmer
        _Ort = Ort
        _Produkt = Produkt
        _Edition = Edition
        _Lizenzcodes = Lizenzcode
    End Sub
End Class

'wird benötigt um mehrere lizenz-Dateien zu erstellen
<Serializable()>
Public Class LicenseFileSid

    '=== public variables ==================================================================================

    Private _Lizenznehmer As String
    ''' <summary>
    ''' Same layout as LicenseFileEmail, but its codes are keyed by a user identifier (SID) instead
    ''' of an address; the two classes share no base type, so the serialized shape of each is
    ''' defined separately.
    ''' </summary>
    Public Property Lizenznehmer() As String
        Get
            Return _Lizenznehmer
        End Get
        Set(ByVal Value As String)
            _Lizenznehmer = Value
        End Set
    End Property

    Private _Ort As String
    Public Property Ort() As String
        Get
            Return _Ort
        End Get
        Set(ByVal Value As String)
            _Ort = Value
        End Set
    End Property

    Private _Produkt As String
    Public Property Produkt() As String
        Get
            Return _Produkt
        End Get
        Set(ByVal Value As String)
            _Produkt = Value
        End Set
    End Property

    Private _Version As Integer
    Public Property Version As Integer
        Get
            Return _Version
        End Get
        Set(ByVal value As Integer)
            _Version = value
        End Set
    End Property

    Private _Edition As String
    Public Property Edition() As String
        Get
            Return _Edition
        End Get
        Set(ByVal Value As String)
            _Edition = Value
        End Set
    End Property

    Private _Lizenzcodes As List(Of LizenzcodeSid)
    ''' <summary>
    ''' As in LicenseFileEmail, each entry becomes a Lizenzcode element, here carrying a SID
    ''' attribute instead of Email.
    ''' </summary>
    <XmlArrayItem("Lizenzcode")>
    Public Property Lizenzcodes() As List(Of LizenzcodeSid)
        Get
            Return _Lizenzcodes
        End Get
        Set(ByVal Value As List(Of LizenzcodeSid))
            _Lizenzcodes = Value
        End Set
    End Property

    '=== public functions ==================================================================================

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Keeps a reference to the passed list and, like the e-mail variant, leaves Version at 0.
    ''' </summary>
    Public Sub New(Lizenznehmer As String, Ort As String, Produkt As String, Edition As String, Lizenzcode As List(Of LizenzcodeSid))
        _Lizenznehmer = Lizenznehmer
        _Ort = Ort
        _Produkt = Produkt
        _Edition = Edition
        _Lizenzcodes = Lizenzcode
    End Sub
End Class

''' <summary>
''' One license code bound to an e-mail address; its public fields are serialized directly, and the
''' parameterless constructor is needed by XmlSerializer.
''' </summary>
Public Class LizenzcodeEmail
    '=== public variables =================================================================================
    <XmlAttribute()>
    Public Email As String

    ''' <summary>
    ''' XmlText places the code between the element's tags rather than in a child element, next to
    ''' the Email attribute.
    ''' </summary>
    <XmlText()>
    Public Lizenzcode As String

    '=== public functions =================================================================================
    Public Sub New()
    End Sub
End Class

''' <summary>
''' One license code bound to a SID, written as an attribute with the code as the element text,
''' mirroring LizenzcodeEmail.
''' </summary>
Public Class LizenzcodeSid
    '=== public variables =================================================================================
    <XmlAttribute()>
    Public SID As String

    <XmlText()>
    Public Lizenzcode As String

    '=== public functions =================================================================================
    Public Sub New()
    End Sub
End Class

''' <summary>
''' Holds the five licence-file values as plain strings with pass-through properties; Serializable
''' marks the type for runtime serialization of its fields.
''' </summary>
<Serializable()> Public Class LicenseFile

    Private _Lizenznehmer As String
    Private _Ort As String
    Private _Produkt As String
    Private _Version As String
    Private _Lizenzcode As String

    Public Property Lizenznehmer As String
        Get
            Return _Lizenznehmer
        End Get
        Set(ByVal value As String)
            _Lizenznehmer = value
        End Set
    End Property

    Public Property Ort As String
        Get
            Return _Ort
        End Get
        Set(ByVal value As String)
            _Ort = value
        End Set
    End Property

    Public Property Produkt As String
        Get
            Return _Produkt
        End Get
        Set(ByVal value As String)
            _Produkt = value
        End Set
    End Property

    Public Property Version As String
        Get
            Return _Version
        End Get
        Set(ByVal value As String)
            _Version = value
        End Set
    End Property

    Public Property Lizenzcode As String
        Get
            Return _Lizenzcode
        End Get
        Set(ByVal value As String)
            _Lizenzcode = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field Nothing; a public parameterless constructor is what XmlSerializer and
    ''' similar serializers need to create the object before filling its properties.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets four of the five fields; Version is not a parameter and stays Nothing until it is
    ''' assigned through its property.
    ''' </summary>
    Public Sub New(Lizenznehmer As String, Ort As String, Produkt As String, Lizenzcode As String)

        _Lizenznehmer = Lizenznehmer
        _Ort = Ort
        _Produkt = Produkt
        _Lizenzcode = Lizenzcode

    End Sub

End Class

''' <summary>
''' Plain data holder for licence details, with no logic and no validation. ValidTo stays
''' Date.MinValue until it is set.
''' </summary>
Public Class clsLicense

    ''' <summary>
    ''' Email-Addresse des Lizenznehmers
    ''' </summary>
    Public Property Email As String

    ''' <summary>
    ''' Gültig bis
    ''' </summary>
    Public Property ValidTo As Date

    ''' <summary>
    ''' Firmenname des Lizenznehmers
    ''' </summary>
    Public Property CustomerName As String

    ''' <summary>
    ''' Stadt des Lizenznehmers
    ''' </summary>
    Public Property City As String

    ''' <summary>
    ''' Version
    ''' </summary>
    Public Property Version As String

End Class

''' <summary>
''' The parameterless constructor lets serializers create an empty object first and fill its
''' properties afterwards.
''' </summary>
<Serializable()>
Public Class LicenseFile

    ''' <summary>
    ''' Name des Lizenznehmers
    ''' </summary>
    Public Property Lizenznehmer As String

    ''' <summary>
    ''' Ort des Lizenznehmers
    ''' </summary>
    Public Property Ort As String

    ''' <summary>
    ''' Produkt
    ''' </summary>
    Public Property Produkt As String

    ''' <summary>
    ''' Version
    ''' </summary>
    Public Property Version As String

    ''' <summary>
    ''' Lizenzcode
    ''' </summary>
    Public Property Lizenzcode As String

    ''' <summary>
    ''' Current Object without Parameter
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Current Object
    ''' </summary>
    Public Sub New(Lizenznehmer As String, Ort As String, Produkt As String, Lizenzcode As String)
        ' Writes the backing fields of the auto-properties directly. Version is not a parameter
        ' and stays Nothing.
        _Lizenznehmer = Lizenznehmer
        _Ort = Ort
        _Produkt = Produkt
        _Lizenzcode = Lizenzcode
    End Sub

End Class

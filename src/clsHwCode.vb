''' <summary>
''' Holds a hardware code and a license code as a pair of plain strings; nothing here checks their
''' format or that they belong together.
''' </summary>
Public Class clsHwCode
    Private _HardwareCode As String
    Private _LicenseCode As String

    Public Property HardwareCode() As String
        Get
            Return _HardwareCode
        End Get

        Set(ByVal value As String)
            _HardwareCode = value
        End Set
    End Property
    Public Property LicenseCode() As String
        Get
            Return _LicenseCode
        End Get

        Set(ByVal value As String)
            _LicenseCode = value
        End Set
    End Property
    ''' <summary>
    ''' Both values are stored exactly as passed, Nothing included; the properties allow replacing
    ''' either one later.
    ''' </summary>
    Public Sub New(ByVal HardwareCode As String, ByVal LicenseCode As String)
        _HardwareCode = HardwareCode
        _LicenseCode = LicenseCode
    End Sub

End Class

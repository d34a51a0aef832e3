''' <summary>
''' Holds a hardware code and a license code as two strings; the constructor sets both together, and
''' each can later be read or replaced on its own through a property that does no checking.
''' </summary>
Public Class clsHwCode
    Private _HardwareCode As String
    Private _LicenseCode As String

    Public Property HardwareCode() As String
        Set(ByVal value As String)
            _HardwareCode = value
        End Set
        Get
            Return _HardwareCode
        End Get
    End Property

    Public Property LicenseCode() As String
        Set(ByVal value As String)
            _LicenseCode = value
        End Set
        Get
            Return _LicenseCode
        End Get
    End Property

    Public Sub New(ByVal HardwareCode As String, ByVal LicenseCode As String)
        _HardwareCode = HardwareCode
        _LicenseCode = LicenseCode
    End Sub
End Class

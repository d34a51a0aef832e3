''' <summary>
''' Holds one set of licence data in memory; every property only stores and returns its backing
''' field, with no checks or conversions.
''' </summary>
Public Class clsLicense

    ''' <summary>
    ''' String fields stay Nothing until their property is assigned.
    ''' </summary>
    Private _Email As String
    ''' <summary>
    ''' _ValidTo and _EditionValidTo hold Date.MinValue until set, so an unset date compares earlier
    ''' than any real one.
    ''' </summary>
    Private _ValidTo As Date
    Private _CustomerName As String
    Private _City As String
    Private _Version As String
    ''' <summary>
    ''' Any Integer is accepted, as nothing ties this field to a fixed set of edition values.
    ''' </summary>
    Private _EditionType As Integer
    Private _EditionValidTo As Date

    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property

    Public Property ValidTo As Date
        Get
            Return _ValidTo
        End Get
        Set(value As Date)
            _ValidTo = value
        End Set
    End Property

    Public Property CustomerName As String
        Get
            Return _CustomerName
        End Get
        Set(value As String)
            _CustomerName = value
        End Set
    End Property

    Public Property City As String
        Get
            Return _City
        End Get
        Set(value As String)
            _City = value
        End Set
    End Property

    Public Property Version As String
        Get
            Return _Version
        End Get
        Set(value As String)
            _Version = value
        End Set
    End Property

    Public Property EditionType As Integer
        Get
            Return _EditionType
        End Get
        Set(value As Integer)
            _EditionType = value
        End Set
    End Property

    Public Property EditionValidTo As Date
        Get
            Return _EditionValidTo
        End Get
        Set(value As Date)
            _EditionValidTo = value
        End Set
    End Property
End Class

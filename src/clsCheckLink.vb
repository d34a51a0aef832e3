''' <summary>
''' Pairs a column name with a link kind and a mandatory flag as plain data. The three-argument
''' constructor sets all three at once; otherwise they are assigned through the properties.
''' </summary>
Public Class clsCheckLink
    Private _ColumnName As String
    Public Property ColumnName() As String
        Get
            Return _ColumnName
        End Get
        Set(value As String)
            _ColumnName = value
        End Set
    End Property

    Private _LinkType As enLinkType
    Public Property LinkType() As enLinkType
        Get
            Return _LinkType
        End Get
        Set(value As enLinkType)
            _LinkType = value
        End Set
    End Property

    Private _Mandatory As Boolean
    Public Property Mandatory() As Boolean
        Get
            Return _Mandatory
        End Get
        Set(value As Boolean)
            _Mandatory = value
        End Set
    End Property


    Public Sub New()
        ' Konstruktor
    End Sub

    Public Sub New(ColumnName As String, LinkType As enLinkType, Mandatory As Boolean)
        ' Konstruktor
        _ColumnName = ColumnName
        _LinkType = LinkType
        _Mandatory = Mandatory
    End Sub

    ''' <summary>
    ''' MailTo has the value 0, so an instance made with the parameterless constructor reports
    ''' MailTo until LinkType is set.
    ''' </summary>
    Public Enum enLinkType
        MailTo = 0
        Hyperlink = 1
    End Enum

End Class

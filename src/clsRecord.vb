''' <summary>
''' One cell of a recipient row: the column it belongs to, that column's .NET type, and the cell
''' content as text regardless of that type.
''' </summary>
Public Class clsRecord

    '=== public variables ============================================================

    Private _ColumnName As String
    Public Property ColumnName() As String
        Get
            Return _ColumnName
        End Get
        Set(ByVal Value As String)
            _ColumnName = Value
        End Set
    End Property

    Private _ColumnDatatype As Type
    Public Property ColumnDataType() As Type
        Get
            Return _ColumnDatatype
        End Get
        Set(ByVal Value As Type)
            _ColumnDatatype = Value
        End Set
    End Property

    Private _Value As String
    ''' <summary>
    ''' Value stays a String even when ColumnDataType is numeric or a date, so any conversion to
    ''' ColumnDataType happens in the code that reads it.
    ''' </summary>
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal Value As String)
            _Value = Value
        End Set
    End Property

    '=== public functions ============================================================

    Public Sub New()

    End Sub

    Public Sub New(ColumnName As String, ColumnDatatype As Type, Value As String)
        _ColumnName = ColumnName
        _ColumnDatatype = ColumnDatatype
        _Value = Value
    End Sub

End Class

''' <summary>
''' Pairs a name with one enSelectionRecord value, describing which recipient rows a selection
''' covers.
''' </summary>
Public Class clsRecordSelection

    '=== public variables ==========================================================================================================================

    Private _SelectionName As String
    Public Property SelectionName() As String
        Get
            Return _SelectionName
        End Get
        Set(ByVal Value As String)
            _SelectionName = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to All (0) when the parameterless constructor is used.
    ''' </summary>
    Private _SelectionOption As enSelectionRecord
    Public Property SelectionOption() As enSelectionRecord
        Get
            Return _SelectionOption
        End Get
        Set(ByVal Value As enSelectionRecord)
            _SelectionOption = Value
        End Set
    End Property

    ''' <summary>
    ''' No explicit values are given, so members number from 0 (All) to 6 (ExcelInVisible) in
    ''' declaration order; inserting a member shifts the numbers of those after it, which matters
    ''' wherever the integer value is stored.
    ''' </summary>
    Public Enum enSelectionRecord
        All
        Selected
        NonSelected
        Duplicate
        Incorrect
        ExcelVisible
        ExcelInVisible
    End Enum

    '=== public functions ==========================================================================================================================

    Public Sub New()

    End Sub

    Public Sub New(SelectionName As String, SelectionOption As enSelectionRecord)
        _SelectionName = SelectionName
        _SelectionOption = SelectionOption
    End Sub

End Class

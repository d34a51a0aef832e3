''' <summary>
''' Pairs a display name with one of the record-filter options, so a selection can be offered by its
''' name and acted on by its option value.
''' </summary>
Public Class clsRecordSelection
    ''' <summary>
    ''' Explicit numbers keep each option's value fixed even if members are reordered.
    ''' </summary>
    Public Enum enSelectionRecord
        All = 0
        Selected = 1
        NonSelected = 2
        Duplicate = 3
        Incorrect = 4
        ExcelVisible = 5
        ExcelInVisible = 6
    End Enum
    Private _SelectionName As String
    Private _SelectionOption As enSelectionRecord

    Public Property SelectionName() As String
        Get
            Return _SelectionName
        End Get
        Set(ByVal value As String)
            _SelectionName = value
        End Set
    End Property
    Public Property SelectionOption() As enSelectionRecord
        Get
            Return _SelectionOption
        End Get
        Set(ByVal value As enSelectionRecord)
            _SelectionOption = value
        End Set
    End Property
    ''' <summary>
    ''' A default instance has no name and the option All, the enum's zero value.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal SelectionName As String, ByVal SelectionOption As enSelectionRecord)
        _SelectionName = SelectionName
        _SelectionOption = SelectionOption
    End Sub

End Class

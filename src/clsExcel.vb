' Opens an Excel workbook read-only through Office interop and locates the block of record cells.
' That block is either the region around A1 of a named worksheet or the range a workbook name
' refers to. GetRangeOfRecords must run first; GetUnvisibleRecods then reads hidden rows from the
' stored range, and CloseWorkbook closes the workbook without saving and quits Excel. Failures
' store a localized message in _ErrorMessage, and the Boolean methods then return their default
' False.
Imports Microsoft.Office.Interop.Excel
Imports stdole

Public Class clsExcel

#Region "Konstanten"
  Private _wb As Workbook
  Private _wsh As Worksheet
  Private _exc As Application
  Private _rng As Range
  Private _ErrorMessage As String
  Private Const _cPlaceholder As String = "%"
#End Region

#Region "Ressources"
  Private _cErrorNoWorkbookName As String
  Private _cErrorNoWorksheetName As String
  Private _cErrorNoNameOfCells As String
  Private _cErrorNoRangeFromNameOfCells As String
  Private _cErrorMissingNameOfCells As String
  Private _cErrorMissingWorksheet As String
#End Region

#Region "Membervariable"
  Private _Filename As String
  Private _WorksheetName As String
  Private _NameOfCells As String
  ''' <summary>
  ''' Zero-based positions of the hidden rows within the found range; Nothing until
  ''' GetUnvisibleRecods runs.
  ''' </summary>
  Private _UnvisibleRecords As List(Of Integer)
#End Region

#Region "Eigenschaften"
  Public Property Filename() As String
    Get
      Return _Filename
    End Get
    Set(ByVal value As String)
      _Filename = value
    End Set
  End Property

  ''' <summary>
  ''' Holt die angegebenen Zellen des Tabellenblattes
  ''' </summary>
  Public Property WorksheetName() As String
    Get
      Return _WorksheetName
    End Get
    Set(ByVal value As String)
      _WorksheetName = value
    End Set
  End Property

  ''' <summary>
  ''' Holt die angegebenen Zellen oder liest die angegebenen Namen aus und übergibt an Enumeration
  ''' </summary>
  Public Property NameOfCells As String
    Get
      Return _NameOfCells
    End Get
    Set(ByVal value As String)
      _NameOfCells = value
    End Set
  End Property
  Public ReadOnly Property UnvisibleRecords() As List(Of Integer)
    Get
      Return _UnvisibleRecords
    End Get
  End Property

#End Region

#Region "Methoden"

  Public Sub New()
    _cErrorNoWorkbookName = My.Resources.clsExcelStrings.ErrorNoWorkbookName
    _cErrorNoWorksheetName = My.Resources.clsExcelStrings.ErrorNoWorksheetName
    _cErrorNoNameOfCells = My.Resources.clsExcelStrings.ErrorNoNameOfCells
    _cErrorNoRangeFromNameOfCells = My.Resources.clsExcelStrings.ErrorNoRangeFromNameOfCell
    _cErrorMissingNameOfCells = My.Resources.clsExcelStrings.ErrorMissingNameOfCells
    _cErrorMissingWorksheet = My.Resources.clsExcelStrings.ErrorMissingWorksheet
  End Sub
  Public Sub New(ByVal Filename As String)
    Me.New()
    _Filename = Filename
  End Sub

  ''' <summary>
  ''' Holt nach eingestelltem Modus den Bereich mit den Daten
  ''' </summary>
  Public Function GetRangeOfRecords() As Boolean
    ' A worksheet name takes precedence, and NameOfCells is used only when WorksheetName is empty;
    ' returns False if neither is set or the lookup fails.
    If Not String.IsNullOrEmpty(_WorksheetName) Then
      If GetRangeFromWorksheet() Then
        Return True
      End If
    Else
      If Not String.IsNullOrEmpty(_NameOfCells) Then
        If GetRangeFromNameOfCells() Then
          Return True
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' Mappe öffnen
  ''' </summary>
  Private Function OpenWorkbook() As Boolean

    If Not String.IsNullOrEmpty(_Filename) Then
      Try
        ' Starts a new Excel instance; if opening the file then fails, the instance stays
        ' referenced, so CloseWorkbook still quits it.
        _exc = New Application()
        ' The third argument opens the workbook read-only.
        _wb = _exc.Workbooks.Open(_Filename, , True)
        Return True
      Catch ex As Exception
        _ErrorMessage = ex.Message
      End Try
    Else
      _ErrorMessage = _cErrorNoWorkbookName
    End If
  End Function

  ''' <summary>
  ''' Feststellen, welche Zeilen unsichtbar sind
  ''' </summary>
  Public Function GetUnvisibleRecods() As Boolean
    _UnvisibleRecords = New List(Of Integer)

    If _rng IsNot Nothing Then
      ' Range rows are 1-based, so i - 1 stores a 0-based index; a hidden third row of the range
      ' is recorded as 2.
      For i As Integer = 1 To _rng.Rows.Count
        If CType(_rng.Rows(i), Range).Hidden Then
          _UnvisibleRecords.Add(i - 1)
        End If
      Next
      Return True
    End If
  End Function

  ''' <summary>
  ''' Holt den Bereich der Datensätze nach Blattname
  ''' </summary>
  Private Function GetRangeFromWorksheet() As Boolean
    If Not String.IsNullOrEmpty(_WorksheetName) Then
      If OpenWorkbook() Then
        If ExistsWorksheet(_WorksheetName) Then
          _wsh = _wb.Worksheets(_WorksheetName)
          ' CurrentRegion expands from A1 to the contiguous block of filled cells around it, so
          ' data must start at A1, and a blank row or column ends it.
          _rng = _wsh.Range("A1").CurrentRegion
          Return True
        Else
          _ErrorMessage = _cErrorMissingWorksheet.Replace(_cPlaceholder, _WorksheetName)
        End If
      End If
    Else
      _ErrorMessage = _cErrorNoWorksheetName
    End If
  End Function
  ''' <summary>
  ''' Holt den Bereich der Datensätze nach Name des Bereichs
  ''' </summary>
  Private Function GetRangeFromNameOfCells() As Boolean
    If Not String.IsNullOrEmpty(_NameOfCells) Then
      If OpenWorkbook() Then
        If ExistsName(_NameOfCells) Then
          Try
            ' RefersToRange throws when the name does not point to cells, for example a constant,
            ' which is reported as a range error rather than a missing name.
            _rng = _wb.Names.Item(_NameOfCells).RefersToRange
            Return True
          Catch ex As Exception
            _ErrorMessage = _cErrorNoRangeFromNameOfCells.Replace(_cPlaceholder, _NameOfCells)
          End Try
        Else
          _ErrorMessage = _cErrorMissingNameOfCells.Replace(_cPlaceholder, _NameOfCells)
        End If
      End If
    Else
      _ErrorMessage = _cErrorNoNameOfCells
    End If
  End Function

  Private Function ExistsWorksheet(ByVal WorksheetName As String) As Boolean
    For Each objSheet As Worksheet In _wb.Worksheets
      If String.Compare(objSheet.Name, WorksheetName, True) = 0 Then
        Return True
      End If

    Next
  End Function
  Private Function ExistsName(ByVal Name As String) As Boolean
    For Each nme As Microsoft.Office.Interop.Excel.Name In _wb.Names
      ' An error while reading one name is ignored, so the search goes on with the next name.
      Try
        If String.Compare(nme.Name, Name, True) = 0 Then
          Return True
        End If
      Catch ex As Exception

      End Try
    Next
  End Function
  Public Sub CloseWorkbook()
    ' Close(False) discards changes, and setting the fields to Nothing makes a second call do
    ' nothing.
    If Not _wb Is Nothing Then
      _wb.Close(False)
      _wb = Nothing
    End If
    If Not _exc Is Nothing Then
      _exc.Quit()
      _exc = Nothing
    End If
  End Sub
#End Region

End Class

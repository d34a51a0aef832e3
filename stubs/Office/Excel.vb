' Stand-in for Excel (Microsoft.Office.Interop.Excel): called members only. Workbooks are read and
' written through ClosedXML. Visible = True "shows" Excel by saving every workbook without a file as
' MappeN.xlsx into Application.OutputFolder (appSetting "ExcelFolder", else the temp folder) and
' writing the path to the console.
Imports System.Configuration
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlDirection
        xlToRight = -4161
    End Enum

    Public Enum XlListObjectSourceType
        xlSrcRange = 1
    End Enum

    Public Enum XlYesNoGuess
        xlYes = 1
    End Enum

    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application
        Private _Visible As Boolean

        Public Shared Property OutputFolder As String = If(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ExcelFolder")), Path.GetTempPath(), ConfigurationManager.AppSettings("ExcelFolder"))

        Public ReadOnly Property Workbooks As New Workbooks

        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(value As Boolean)
                _Visible = value
                If Not value Then Return
                Dim folder = OutputFolder
                Directory.CreateDirectory(folder)
                For Each wb In Workbooks.Items.Where(Function(w) w.FullName Is Nothing)
                    Dim i = 1
                    Do While File.Exists(Path.Combine(folder, "Mappe" & i & ".xlsx"))
                        i += 1
                    Loop
                    wb.FullName = Path.Combine(folder, "Mappe" & i & ".xlsx")
                    wb.XL.SaveAs(wb.FullName)
                    Console.WriteLine(wb.FullName)
                Next
            End Set
        End Property

        ''' <summary>Ends this Excel: its open workbooks are closed without saving.</summary>
        Public Sub Quit()
            For Each wb In Workbooks.Items.ToList()
                wb.Close(False)
            Next
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Items As New List(Of Workbook)

        ''' <summary>
        ''' UpdateLinks and ReadOnly are ignored. The file is read into memory and released at once,
        ''' so unlike Excel it stays unlocked, and an opened workbook is never written back to it.
        ''' </summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Using fs As New FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Items.Add(New Workbook(Me, New XLWorkbook(fs), Path.GetFullPath(Filename)))
            End Using
            Return Items.Last()
        End Function

        Public Function Add() As Workbook
            Dim xl As New XLWorkbook()
            xl.AddWorksheet("Tabelle1")
            Items.Add(New Workbook(Me, xl, Nothing))
            Return Items.Last()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _Owner As Workbooks
        Friend ReadOnly XL As XLWorkbook
        Friend FullName As String

        Friend Sub New(Owner As Workbooks, Workbook As XLWorkbook, FileName As String)
            _Owner = Owner
            XL = Workbook
            FullName = FileName
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(XL)
            End Get
        End Property

        Public ReadOnly Property Names As Names
            Get
                Return New Names(XL)
            End Get
        End Property

        ''' <summary>
        ''' SaveChanges is ignored and nothing is saved; Excel saves when it is True.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            _Owner.Items.Remove(Me)
            XL.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly _XL As XLWorkbook

        Friend Sub New(Workbook As XLWorkbook)
            _XL = Workbook
        End Sub

        ''' <summary>By name (case ignored) or by 1-based position.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return New Worksheet(If(TypeOf Index Is String, _XL.Worksheet(CStr(Index)), _XL.Worksheet(CInt(Index))))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Worksheet)
            Return _XL.Worksheets.Select(Function(w) New Worksheet(w)).GetEnumerator()
        End Function
    End Class

    Public Class Names
        Private ReadOnly _XL As XLWorkbook

        Friend Sub New(Workbook As XLWorkbook)
            _XL = Workbook
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Name
            Get
                Return New Name(_XL.DefinedName(CStr(Index)))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Name)
            Return _XL.DefinedNames.Select(Function(n) New Name(n)).GetEnumerator()
        End Function
    End Class

    Public Class Name
        Private ReadOnly _Name As IXLDefinedName

        Friend Sub New(DefinedName As IXLDefinedName)
            _Name = DefinedName
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _Name.Name
            End Get
        End Property

        ''' <summary>Throws when the name is not one cell range (a constant or formula).</summary>
        Public ReadOnly Property RefersToRange As Range
            Get
                If _Name.Ranges.Count <> 1 Then Throw New COMException("The name does not refer to a range of cells.")
                Return New Range(_Name.Ranges.First())
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly _Sheet As IXLWorksheet

        Friend Sub New(Sheet As IXLWorksheet)
            _Sheet = Sheet
        End Sub

        Public Property Name As String
            Get
                Return _Sheet.Name
            End Get
            Set(value As String)
                _Sheet.Name = value
            End Set
        End Property

        ''' <summary>Cell1 and Cell2 are addresses ("A1", "A1:C3") or Ranges.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim first = If(TypeOf Cell1 Is Range, CType(Cell1, Range).XL, _Sheet.Range(CStr(Cell1)))
                If Cell2 Is Nothing Then Return New Range(first)
                Dim last = If(TypeOf Cell2 Is Range, CType(Cell2, Range).XL, _Sheet.Range(CStr(Cell2)))
                Return New Range(_Sheet.Range(first.FirstCell(), last.LastCell()))
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                Return New Range(If(_Sheet.RangeUsed(), _Sheet.Range("A1")))
            End Get
        End Property

        Public ReadOnly Property ListObjects As ListObjects
            Get
                Return New ListObjects()
            End Get
        End Property
    End Class

    Public Class ListObjects
        ''' <summary>
        ''' SourceType and XlListObjectHasHeaders are ignored. CreateTable always takes the range's
        ''' first row as the header row, which matches only xlYes.
        ''' </summary>
        Public Function AddEx(SourceType As XlListObjectSourceType, Source As Object, XlListObjectHasHeaders As XlYesNoGuess) As ListObject
            Return New ListObject(CType(Source, Range).XL.CreateTable())
        End Function
    End Class

    Public Class ListObject
        Private ReadOnly _Table As IXLTable

        Friend Sub New(Table As IXLTable)
            _Table = Table
        End Sub

        Public Property Name As String
            Get
                Return _Table.Name
            End Get
            Set(value As String)
                _Table.Name = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A block of cells. Rows, Columns and Cells return the same block seen as rows, columns or
    ''' cells, which decides what Count and the default Item count and return.
    ''' </summary>
    Public Class Range
        Friend ReadOnly XL As IXLRange
        Private ReadOnly _Kind As String

        Friend Sub New(Cells As IXLRange, Optional Kind As String = "Cells")
            XL = Cells
            _Kind = Kind
        End Sub

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(XL, "Rows")
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(XL, "Columns")
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(XL)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case _Kind
                    Case "Rows" : Return XL.RowCount()
                    Case "Columns" : Return XL.ColumnCount()
                    Case Else : Return XL.RowCount() * XL.ColumnCount()
                End Select
            End Get
        End Property

        ''' <summary>The Index-th (1-based) row or column of the block.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If _Kind = "Columns" Then Return New Range(XL.Column(CInt(Index)).AsRange())
                ' On a Cells range Excel's Item returns the Index-th single cell, counting across
                ' each row. Here a Cells range and a Rows range both give the Index-th whole row,
                ' so for a block wider than one column Count counts cells while Item returns rows.
                Return New Range(XL.Row(CInt(Index)).AsRange())
            End Get
        End Property

        ''' <summary>True when every row of the block is hidden in the worksheet.</summary>
        Public ReadOnly Property Hidden As Object
            Get
                Return XL.Rows().All(Function(r) r.WorksheetRow().IsHidden)
            End Get
        End Property

        Public ReadOnly Property CurrentRegion As Range
            Get
                Return New Range(XL.FirstCell().CurrentRegion)
            End Get
        End Property

        Public Function Offset(Optional RowOffset As Object = Nothing, Optional ColumnOffset As Object = Nothing) As Range
            Dim a = XL.RangeAddress
            Dim r = CInt(RowOffset), c = CInt(ColumnOffset)
            Return New Range(XL.Worksheet.Range(a.FirstAddress.RowNumber + r, a.FirstAddress.ColumnNumber + c, a.LastAddress.RowNumber + r, a.LastAddress.ColumnNumber + c))
        End Function

        Public Function Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
            Dim a = XL.RangeAddress.FirstAddress
            Return New Range(XL.Worksheet.Range(a.RowNumber, a.ColumnNumber,
                a.RowNumber + If(RowSize Is Nothing, XL.RowCount(), CInt(RowSize)) - 1,
                a.ColumnNumber + If(ColumnSize Is Nothing, XL.ColumnCount(), CInt(ColumnSize)) - 1))
        End Function

        ''' <summary>Only xlToRight: the last filled cell before a gap, or the next filled cell after one.</summary>
        Public ReadOnly Property [End](Direction As XlDirection) As Range
            Get
                Dim c = XL.FirstCell()
                Dim max = 16384
                If c.IsEmpty() OrElse c.Address.ColumnNumber = max OrElse c.CellRight().IsEmpty() Then
                    Do While c.Address.ColumnNumber < max
                        c = c.CellRight()
                        If Not c.IsEmpty() Then Exit Do
                    Loop
                Else
                    Do While c.Address.ColumnNumber < max AndAlso Not c.CellRight().IsEmpty()
                        c = c.CellRight()
                    Loop
                End If
                Return New Range(c.AsRange())
            End Get
        End Property

        ''' <summary>
        ''' One cell: its value. Several: a 1-based Object(rows, columns). Set takes a single value, a
        ''' 1-D array (written into every row) or a 2-D array; cells beyond the array stay empty.
        ''' </summary>
        Public Property Value As Object
            Get
                If XL.RowCount() = 1 AndAlso XL.ColumnCount() = 1 Then Return ToObject(XL.FirstCell().Value)
                Dim values = CType(Array.CreateInstance(GetType(Object), {XL.RowCount(), XL.ColumnCount()}, {1, 1}), Object(,))
                For r = 1 To XL.RowCount()
                    For c = 1 To XL.ColumnCount()
                        values(r, c) = ToObject(XL.Cell(r, c).Value)
                    Next
                Next
                Return values
            End Get
            Set(value As Object)
                Dim arr = TryCast(value, Array)
                For r = 0 To XL.RowCount() - 1
                    For c = 0 To XL.ColumnCount() - 1
                        Dim v As Object = value
                        If arr IsNot Nothing AndAlso arr.Rank = 1 Then
                            ' Excel writes #N/A into cells beyond a smaller array; this stub
                            ' blanks them instead.
                            v = If(c < arr.Length, arr.GetValue(arr.GetLowerBound(0) + c), Nothing)
                        ElseIf arr IsNot Nothing Then
                            v = If(r < arr.GetLength(0) AndAlso c < arr.GetLength(1), arr.GetValue(arr.GetLowerBound(0) + r, arr.GetLowerBound(1) + c), Nothing)
                        End If
                        XL.Cell(r + 1, c + 1).Value = If(v Is Nothing OrElse TypeOf v Is DBNull, Blank.Value, XLCellValue.FromObject(v))
                    Next
                Next
            End Set
        End Property

        Private Shared Function ToObject(v As XLCellValue) As Object
            If v.IsBlank Then Return Nothing
            If v.IsNumber Then Return v.GetNumber()
            If v.IsDateTime Then Return v.GetDateTime()
            If v.IsBoolean Then Return v.GetBoolean()
            ' Error cells therefore come back as text, whereas Excel's Value gives an error code
            ' for them.
            Return v.ToString()
        End Function

        Public ReadOnly Property Font As Font
            Get
                Return New Font(XL)
            End Get
        End Property

        ''' <summary>Fits the width of the block's columns to their contents.</summary>
        Public Sub AutoFit()
            ' Column widths are fitted even for a Rows range, and to every cell of those worksheet
            ' columns; Excel fits row heights for Rows and uses only the block's own cells.
            XL.Worksheet.Columns(XL.RangeAddress.FirstAddress.ColumnNumber, XL.RangeAddress.LastAddress.ColumnNumber).AdjustToContents()
        End Sub
    End Class

    Public Class Font
        Private ReadOnly _Range As IXLRange

        Friend Sub New(Cells As IXLRange)
            _Range = Cells
        End Sub

        Public Property Bold As Object
            Get
                ' Only the first cell is read, so a block with mixed bold reports that cell's
                ' setting, where Excel returns Null.
                Return _Range.FirstCell().Style.Font.Bold
            End Get
            Set(value As Object)
                _Range.Style.Font.Bold = CBool(value)
            End Set
        End Property
    End Class
End Namespace

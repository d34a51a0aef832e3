' Drives Excel through COM so that tabular data can be written into a worksheet. The constructor
' attaches to a running Excel instance or starts a new one. By default it also adds a workbook and
' keeps that workbook's first sheet. Callers then write a header row at A1 and values from A2
' downward. After that they can bold the headers, autofit the columns or turn the block into a
' named table. Each worksheet method throws a localized error when no worksheet was created, which
' is the case after constructing with NewWorkbook set to False.
Imports System.Runtime.InteropServices
Imports system.reflection
Imports Microsoft.Office.Interop


Public Class clsExportExcel
    ''' <summary>
    ''' All methods share this application reference; it stays Nothing only if both attaching and
    ''' starting fail, and then the constructor throws.
    ''' </summary>
    Private _excApp As Excel.Application = Nothing
    Private _excWb As Excel.Workbook
    ''' <summary>
    ''' Set only when StartExcel adds a workbook, so every worksheet method depends on the
    ''' constructor having run with NewWorkbook True.
    ''' </summary>
    Private _excWsh As Excel.Worksheet
    Private _IsNewTask As Boolean = False

    Const _cExtensionXlsx As String = ".xlsx"

    Private _cErrorNoExcelStart As String = My.Resources.clsExportExcelStrings.ErrorNoExcelStart
    Private _cErrorNoExcel As String = My.Resources.clsExportExcelStrings.ErrorNoExcel
    Private _cErrorNoWorksheet As String = My.Resources.clsExportExcelStrings.ErrorNoWorksheet


    ''' <summary>
    ''' Anchor for the header row, for header bolding and for the CurrentRegion that
    ''' CreateListObject turns into a table.
    ''' </summary>
    Const _cFirstCell As String = "A1"

    Public Event WorkbookAdded()
    Public Event NewTask()

    Public Sub New(Optional NewWorkbook As Boolean = True)
        StartExcel(NewWorkbook)
    End Sub

    Private Sub StartExcel(NewWorkbook As Boolean)
        Try
            ' GetObject with no path throws when no instance is running; the empty Catch swallows
            ' that, so _excApp stays Nothing and the next block starts a process instead.
            _excApp = CType(Interaction.GetObject(, "Excel.Application"), Microsoft.Office.Interop.Excel.Application) 'Nachsehen, ob eine Excel-Instanz läuft
        Catch e As Exception

        End Try

        If _excApp Is Nothing Then
            Try
                ' Starts a new Excel process from its ProgId; _IsNewTask records that this class
                ' started it rather than attaching.
                _excApp = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application) 'Neue Aufgabe/Prozess starten
                _IsNewTask = True
                RaiseEvent NewTask()
            Catch e As Exception
            End Try
        End If


        ' Reached with Nothing only when both attaching and creating failed, which is reported
        ' with the localized start error.
        If Not _excApp Is Nothing Then
            If NewWorkbook Then
                _excWb = _excApp.Workbooks.Add
                ' Worksheets is 1-based, so this takes the first sheet of the freshly added
                ' workbook.
                _excWsh = _excWb.Worksheets.Item(1)
                RaiseEvent WorkbookAdded()
            End If
        Else
            Throw New Exception(_cErrorNoExcelStart)
        End If
    End Sub

    Public Sub ShowExcel()
        If Not _excApp Is Nothing Then
            _excApp.Visible = True
        Else
            Throw New Exception(_cErrorNoExcel)
        End If
    End Sub


    Public Sub WriteCaptions(Captions As Array)
        If Not _excWsh Is Nothing Then
            ' Resize keeps one row and widens it to Captions.Length columns, so three captions
            ' fill A1:C1 from the one-dimensional array.
            _excWsh.Range(_cFirstCell).Resize(, Captions.Length).Value = Captions
        Else
            Throw New Exception(_cErrorNoWorksheet)
        End If
    End Sub

    Public Sub FormatCaptionsBold()
        If Not _excWsh Is Nothing Then
            ' With B1 empty, End(xlToRight) would run to the last column of the sheet, so only
            ' A1 is bolded then. Otherwise bolding stops at the first empty header cell.
            If _excWsh.Range(_cFirstCell).Offset(0, 1).Value IsNot Nothing Then
                _excWsh.Range(_excWsh.Range(_cFirstCell), _excWsh.Range(_cFirstCell).End(Excel.XlDirection.xlToRight)).Font.Bold = True
            Else
                _excWsh.Range(_cFirstCell).Font.Bold = True
            End If
        Else
            Throw New Exception(_cErrorNoWorksheet)
        End If
    End Sub

    Public Sub WriteValues(Values As Object, CountRows As Integer, CountColumns As Integer)
        If Not _excWsh Is Nothing Then
            ' Values start directly below the captions; for example CountRows 10 and CountColumns
            ' 3 give the target A2:C11, which Values fills.
            _excWsh.Range("A2").Resize(CountRows, CountColumns).Value = Values
        Else
            Throw New Exception(_cErrorNoWorksheet)
        End If
    End Sub

    Public Sub AutofitColumns()
        If Not _excWsh Is Nothing Then
            _excWsh.UsedRange.Columns.AutoFit()
        Else
            Throw New Exception(_cErrorNoWorksheet)
        End If
    End Sub

    Sub CreateListObject(ListObjectName As String)
        If Not _excWsh Is Nothing Then
            With _excWsh
                Dim WorkRange As Excel.Range
                ' CurrentRegion spreads from A1 over adjoining non-empty cells, so captions and
                ' values become one table unless a blank row or column separates them; xlYes makes
                ' the first row the table headers.
                WorkRange = .Range(_cFirstCell).CurrentRegion
                With .ListObjects.AddEx(SourceType:=Excel.XlListObjectSourceType.xlSrcRange, Source:=WorkRange, XlListObjectHasHeaders:=Excel.XlYesNoGuess.xlYes)
                    .Name = ListObjectName
                End With
            End With
        Else
            Throw New Exception(_cErrorNoWorksheet)
        End If
    End Sub

End Class

' Reads the worksheet names and named ranges of the workbook in tboWorkbook into _Worksheets and
' _NamedRanges for the datasource step, returning False and setting _ErrorMessage on failure.
Partial Public Class frmSerienmail

    Public Function GetWorksheetsAndNamedRanges() As Boolean
        Dim Success As Boolean = True

        Try
            _ErrorMessage = String.Empty

            Dim tables As New clsWorkbook(tboWorkbook.Text)
            ' GetTables must run before Worksheets and NamedRanges are read; if it throws,
            ' _Worksheets keeps its earlier value.
            tables.GetTables()
            _Worksheets = tables.Worksheets
            If (tables.NamedRanges IsNot Nothing) Then
                _NamedRanges = tables.NamedRanges
            Else
                _NamedRanges = Nothing
            End If
            tables = Nothing
        Catch ex As Exception
            Success = False
            _ErrorMessage = ex.Message
        End Try
        Return Success
    End Function
End Class

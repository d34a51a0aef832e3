' Loads the recipient rows of the chosen worksheet or named range into _dtRecipients, with demo
' versions capped at 10 rows.
Partial Public Class frmSerienmail
    Private Function GetRecipients(Datasource As String) As Boolean
        Dim Success As Boolean = True
        ' Stays zero outside the demo version and is passed unchanged to GetRecords.
        Dim MaxRows As Integer = 0

        Try
            _ErrorMessage = String.Empty

            ' this is the demo version ? 
            If (_IsDemoVersion = True) Then
                ' yes , load only 10 records 
                MaxRows = 10
            End If

            Dim RecordSource As New clsDatasource(tboWorkbook.Text)
            RecordSource.Datasource = Datasource
            ' Adds four computed columns to every row: send flag starting True, duplicate and
            ' error flags starting False, Excel-visible flag starting True; MarkErrorRecords,
            ' CheckForDuplicateEmailAddresses and MarkUnvisibleRecords update them later.
            RecordSource.AdditionalColumns = ", True AS " & _cColumnVersenden & ", False AS " & _cColumnDuplikat & ", False AS " & _cColumnError & ", True AS " & _cColumnExcelVisible

            _dtRecipients = RecordSource.GetRecords(MaxRows)

            ' does the table contain records  ? 
            If (_dtRecipients.Rows.Count = 0) Then
                ' no , display error message  
                _ErrorMessage = _ErrorNoRecords
                ' An empty source counts as failure, so the wizard stays on the datasource step.
                Success = False
            End If

            RecordSource = Nothing
        Catch ex As Exception
            Success = False
            _ErrorMessage = ex.Message
        End Try

        Return Success
    End Function
End Class

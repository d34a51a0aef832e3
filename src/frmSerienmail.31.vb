Partial Public Class frmSerienmail
#Region "Methods"
    ''' <summary>
    ''' search for data fields with invalid datacontent 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MarkErrorRecords()
        Dim Row As DataRow

        _CountErrorRecords = 0

        ' Without an e-mail column no row is checked, and the count stays 0.
        If Not String.IsNullOrEmpty(_EmailColumn) Then
            ' loop all datarecords 
            For Index As Integer = 0 To _dtRecipients.Rows.Count - 1
                Row = _dtRecipients.Rows(Index)

                ' does the email column content  a invalid value ?  
                If Not (CheckEmailAddress(Row(_EmailColumn).ToString().Trim(), _EmailDelimiter)) Then
                    ' yes 
                    Row(_cColumnError) = -1
                    ' An erroneous row is deselected. CellEnter and CellValidating then stop it
                    ' from being selected again.
                    Row(_cColumnVersenden) = 0
                    _CountErrorRecords += 1
                Else
                    ' does the cc column content a invalid value ? 
                    If _ExistsColumnCc AndAlso (Row(_cColumnCc) IsNot DBNull.Value) AndAlso Not (CheckEmailAddress(Row(_cColumnCc).ToString().Trim(), _EmailDelimiter)) Then
                        ' Cc and Bcc are checked only when the column exists and the cell is not
                        ' DBNull. An empty copy field is allowed, while an empty main address is
                        ' an error. A row counts once even if several of its fields are invalid.
                        Row(_cColumnError) = -1
                        Row(_cColumnVersenden) = 0
                        _CountErrorRecords += 1
                    ' does the bcc column content a invalid value ? 
                    ElseIf _ExistsColumnBcc AndAlso (Row(_cColumnBcc) IsNot DBNull.Value) AndAlso Not (CheckEmailAddress(Row(_cColumnBcc).ToString().Trim(), _EmailDelimiter)) Then
                        Row(_cColumnError) = -1
                        Row(_cColumnVersenden) = 0
                        _CountErrorRecords += 1
                    End If
                End If
            Next
        End If
    End Sub
#End Region
End Class

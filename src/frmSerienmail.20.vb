' Validates the column the user highlighted in the column grid as the recipient column, setting
' _EmailColumn on success and _ErrorMessage otherwise.
Partial Public Class frmSerienmail
    Private Function CheckEmailColumn() As Boolean
        ' Starts False, so every rejection path returns False without assigning it.
        Dim Success As Boolean
        Dim EmailAddressOK As Boolean = True

        ' check user selection , user can change the email column 
        Dim RowData As clsRecord = CType(dgvColumn.CurrentRow.DataBoundItem, clsRecord)
        ' Only the first record's value is checked, because the grid rows come from _lstColumns.
        With RowData
            If (String.IsNullOrEmpty(.Value) = False) Then
                ' The value is trimmed; a list separated by _EmailDelimiter passes only if each
                ' address in it is valid.
                EmailAddressOK = CheckEmailAddress(.Value.Trim(), _EmailDelimiter)
            Else
                EmailAddressOK = False
            End If
        End With

        ' CC and BCC columns are refused as recipient column even when they hold valid addresses.
        If (EmailAddressOK) Then
            ' is this an additional column ? 
            If (String.Compare(RowData.ColumnName, _cColumnCc, True) <> 0) AndAlso
               (String.Compare(RowData.ColumnName, _cColumnBcc, True) <> 0) Then
                ' no , fill the local variable 
                Success = True
                _EmailColumn = RowData.ColumnName
            Else
                _EmailColumn = Nothing
                _ErrorMessage = _ErrorInvalidEmailColumn
            End If
        Else
            _ErrorMessage = _ErrorInvalidEmailAddress
            _EmailColumn = Nothing
        End If

        Return Success
    End Function
End Class

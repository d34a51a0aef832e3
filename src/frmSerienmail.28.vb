' Sets the send flag on every recipient row; the buttons pass -1 to select all and 0 to exclude
' all.
Partial Public Class frmSerienmail
    Private Sub ChangeStatusVersenden(Status As Integer)
        Try
            If (_dtRecipients) IsNot Nothing Then
                For Each row As DataRow In _dtRecipients.Rows
                    ' Rows flagged as errors are always forced to 0, so selecting all never
                    ' re-enables an invalid address.
                    If (CBool(row(_cColumnError))) Then
                        row(_cColumnVersenden) = 0
                    Else
                        row(_cColumnVersenden) = Status
                    End If
                Next
            End If
            ' Only repaints the grid; callers update the selected count.
            dgvRecipients.Refresh()
        Catch ex As Exception
            ' error has occurred , show it 
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class

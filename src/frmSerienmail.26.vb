Partial Public Class frmSerienmail
    ''' <summary>
    ''' Shows counts that step 4 computes first in MarkErrorRecords, CheckForDuplicateEmailAddresses
    ''' and CountSelectedRecords.
    ''' </summary>
    Private Sub PreparePanelRecipients()
        ' prepare summary of records 
        tboCountRecords2.Text = _dtRecipients.Rows.Count.ToString()
        tboSelected2.Text = _CountSelectedRecords.ToString()
        tboErrorRecords.Text = _CountErrorRecords.ToString()
        tboDuplicates.Text = _CountDuplicates.ToString()

        ' disable test-mail button, if no record is selected 
        btnTestEmail.Enabled = (dgvRecipients.RowCount > 0)
    End Sub
End Class

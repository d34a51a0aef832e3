Partial Public Class frmSerienmail
    ''' <summary>
    ''' Deleting only makes sense with at least one MRU entry.
    ''' </summary>
    Private Sub PreparePanelWorkbook()
        ' disable delete-button , if mru-list is empty 
        btnDeleteRegistryKey.Enabled = (lboMRU.Items.Count > 0)
    End Sub
End Class

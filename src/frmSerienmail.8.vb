' Prefills the workbook box with the path saved in settings on close.
Partial Public Class frmSerienmail
    Private Sub GetLastWorkbook()
        tboWorkbook.Text = My.Settings.Workbook
    End Sub
End Class

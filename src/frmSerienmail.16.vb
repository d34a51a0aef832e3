Partial Public Class frmSerienmail
    ''' <summary>
    ''' Runs whenever the file or data source changes. GetFirstRecord enables the boxes again when
    ''' the columns exist.
    ''' </summary>
    Private Sub DisableCcBccControls()
        ' set columns cc + bcc unchecked
        chkCc.Checked = False
        chkCc.Enabled = False
        chkBcc.Checked = False
        chkBcc.Enabled = False
    End Sub
End Class

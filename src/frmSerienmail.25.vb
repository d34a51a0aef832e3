Partial Public Class frmSerienmail
    Private Sub PrepareLastPanel()
        ' set filename 
        tboFilename.Text = tboWorkbook.Text

        ' set datasource 
        If (_Datasource.EndsWith(_cCodeWorksheet)) Then
            ' Drops the worksheet "$" for display, e.g. "Sheet1$" is shown as "Sheet1".
            tboDatasource.Text = clsFunctions.CutRightCharacters(_Datasource, _cCodeWorksheet)
        Else
            tboDatasource.Text = _Datasource
        End If

        ' set email column 
        tboEMailColumn.Text = _EmailColumn

        ' set record counter 
        tboCountRecords.Text = _dtRecipients.Rows.Count.ToString()

        ' set record selection 
        tboSelected.Text = _CountSelectedRecords.ToString()
    End Sub
End Class

Partial Public Class frmSerienmail
    Private Sub PrepareTables()
        ' set datasource of listbox , the list object contains all worksheet names 
        lboWorksheets.DataSource = _Worksheets

        ' have we found named-ranges ? 
        If (_NamedRanges IsNot Nothing) Then
            ' yes , set datasource of the named-ranges listbox , the list-object contains all namend ranges 
            With lboNamedRanges
                .ClearSelected()
                .DataSource = _NamedRanges
            End With
        Else
            ' no , disable the page 
            lboNamedRanges.Enabled = False
            ' Without named ranges, the second tab page is hidden and its list disabled.
            tc_table.TabPages(1).Hide()
        End If
    End Sub
End Class

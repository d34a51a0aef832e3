Partial Public Class frmSerienmail
    Private Sub PrepareTables()
        ' set datasource of listbox , the list object contains all worksheet names 
        lboWorksheets.DataSource = _Worksheets

        ' have we found named-ranges ? 
        If (_NamedRanges IsNot Nothing) Then
            ' yes , set datasource of the named-ranges listbox , the list-object contains all namend ranges 
            With lboNamedRanges
                .Enabled = True
                .ClearSelected()
                .DataSource = _NamedRanges
            End With
            If Not tc_table.TabPages.Contains(tpNamedRanges) Then tc_table.TabPages.Add(tpNamedRanges)
        Else
            ' no , disable the page 
            lboNamedRanges.Enabled = False
            ' Without named ranges, the second tab page is taken out and its list disabled.
            tc_table.TabPages.Remove(tpNamedRanges)
        End If
    End Sub
End Class

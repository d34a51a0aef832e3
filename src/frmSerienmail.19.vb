Partial Public Class frmSerienmail
    ''' <summary>
    ''' Returns Nothing when no list item is selected. Worksheets get a "$" suffix, e.g. Sheet1
    ''' becomes Sheet1$. Named ranges are passed unchanged.
    ''' </summary>
    Private Function CheckDatasource() As String
        Dim Datasource As String = Nothing

        ' which tabpage is enabled ? 
        If (tc_table.SelectedIndex = 0) Then
            ' first tp , use worksheet datasource instead of namend range 
            If (lboWorksheets.SelectedIndex >= 0) Then
                ' exists a worksheet , set datasource string
                Datasource = lboWorksheets.SelectedValue.ToString() & "$"
            End If
        Else
            ' take namend range datasource 
            If (lboNamedRanges.SelectedIndex >= 0) Then
                ' exists a named range , set datasource string
                Datasource = lboNamedRanges.SelectedValue.ToString()
            End If
        End If

        Return Datasource
    End Function
End Class

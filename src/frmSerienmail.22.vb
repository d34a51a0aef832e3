Partial Public Class frmSerienmail
    ''' <summary>
    ''' Columns follow the clsPlaceholders binding: placeholder, OK flag, notice. Widths take 30, 10
    ''' and 60 percent of the grid width as it is at this call.
    ''' </summary>
    Private Sub PrepareDatagridPlaceholder(ByRef dgv As DataGridView, ByRef Placeholders As clsPlaceholders)
        Dim ColumnPlaceholder As String = My.Resources.frmSerienmailStrings.Placeholder
        Dim ColumnNotice As String = My.Resources.frmSerienmailStrings.Notice

        With dgv
            ' set datasource of the datagridview , this collection contains all placeholders 
            .DataSource = Nothing
            ' Cleared first so that a second visit rebinds to the new list.
            .DataSource = Placeholders

            .ClearSelection()  ' first clear selection 
            .ReadOnly = True  ' change only cell value allowed 
            .MultiSelect = False  ' each row can be selected alone  

            ' set format of columns 
            .Columns(0).HeaderText = ColumnPlaceholder
            .Columns(1).HeaderText = "OK"
            .Columns(2).HeaderText = ColumnNotice
            .Columns(0).Width = .Width * 0.3  ' 30% of all 
            .Columns(1).Width = .Width * 0.1  ' 10% of all 
            .Columns(2).Width = .Width * 0.6  ' 60% of all
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With
    End Sub
End Class

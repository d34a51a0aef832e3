Partial Public Class frmSerienmail
    Private Sub PrepareDatagridFirstRecord()
        Dim DataColumnColumn = My.Resources.frmSerienmailStrings.DataColumnColumn
        Dim DataColumnValue = My.Resources.frmSerienmailStrings.DataColumnValue

        With dgvColumn
            ' set datasource of the datagridview , the collection contains the columns and the first record 
            .DataSource = Nothing
            ' Clearing first forces the columns to be regenerated from the new list.
            .DataSource = _lstColumns

            .ClearSelection()  ' first clear selection 
            .ReadOnly = True  ' change only cell value allowed 
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' set format of columns 
            .Columns(0).HeaderText = DataColumnColumn
            .Columns(0).Width = .Width * 0.3  ' 30% of all 
            ' The column order follows clsRecord: name, data type, value.
            .Columns(1).Visible = False  ' hide column datatype
            .Columns(2).HeaderText = DataColumnValue
            .Columns(2).Width = .Width * 0.7

            ' was column email found ? 
            If (_IndexEmailColumn >= 0) Then
                ' yes , set selection of email column 
                .Rows(_IndexEmailColumn).Selected = True
                ' The current cell matters because CheckEmailColumn reads CurrentRow on the next
                ' step.
                .CurrentCell = .Item(0, _IndexEmailColumn)
                .FirstDisplayedScrollingRowIndex = _IndexEmailColumn
            End If

        End With
    End Sub
End Class

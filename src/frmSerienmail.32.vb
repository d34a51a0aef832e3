Partial Public Class frmSerienmail
#Region "Methods"
    ''' <summary>
    ''' Change the datasource of the main-datagridview for each combobox-selection
    ''' </summary>
    ''' <param name="SelectedOption"></param>
    ''' <remarks></remarks>
    Private Sub ChangeDatasourceOfComboBoxSelection(SelectedOption As clsRecordSelection.enSelectionRecord)
        ' The filters run on a DataView over _dtRecipients, so checkbox edits in the grid still
        ' reach the table.
        Dim Filter As String = Nothing
        Dim dvRecipients As DataView

        With dgvRecipients
            ' determine the selected option , display all records not selected 
            If (SelectedOption = clsRecordSelection.enSelectionRecord.All) Then
                .DataSource = _dtRecipients
            Else
                _dtRecipients.TableName = "Recipients"
                dvRecipients = New DataView()

                ' prepare different filters on datatable 
                Select Case SelectedOption
                    Case clsRecordSelection.enSelectionRecord.Selected
                        Filter = "SendEmail IN (1, -1) "
                    Case clsRecordSelection.enSelectionRecord.Duplicate
                        Filter = "Duplicate IN (1, -1) "
                    Case clsRecordSelection.enSelectionRecord.NonSelected
                        ' Also includes NULL, which a plain "= 0" would miss.
                        Filter = "SendEmail IS NULL OR SendEmail = 0 "
                    Case clsRecordSelection.enSelectionRecord.Incorrect
                        Filter = "ErrorInRow IN (1, -1) "
                    ' The workbook is read only on the first visibility filter. Later calls reuse
                    ' the marks.
                    Case clsRecordSelection.enSelectionRecord.ExcelVisible
                        ' is it first time ? 
                        UnvisibleRecordsExcel()
                        Filter = "ExcelVisible IN (1, -1) "
                    Case clsRecordSelection.enSelectionRecord.ExcelInVisible
                        ' is it first time ? 
                        UnvisibleRecordsExcel()
                        Filter = "ExcelVisible = 0 "
                End Select

                ' set created filter on table 
                dvRecipients.Table = _dtRecipients
                dvRecipients.RowFilter = Filter

                .DataSource = dvRecipients
            End If
        End With
    End Sub
#End Region
End Class

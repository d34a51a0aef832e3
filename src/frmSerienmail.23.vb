Partial Public Class frmSerienmail
    ''' <summary>
    ''' Rebuilds the recipient grid from _dtRecipients. Only the SendEmail checkbox stays editable.
    ''' Duplicate, ErrorInRow and ExcelVisible are hidden, but CellPainting, CellEnter and
    ''' CellValidating still read them.
    ''' </summary>
    Private Sub PrepareDatagridRecipients()
        With dgvRecipients
            .Columns.Clear()

            ' set datasource of the datagridview , this collection contains all recipients  
            .DataSource = Nothing
            .DataSource = _dtRecipients

            ' insert at the current fiorst column a checkbox column , used to exclude 
            ' datarecords from the mass email 
            AddCheckboxColumn(dgvRecipients)

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False

            ' set format of columns 
            .Columns(_cColumnVersenden).Frozen = True
            .Columns(_cColumnDuplikat).Visible = False
            .Columns(_cColumnError).Visible = False
            .Columns(_cColumnExcelVisible).Visible = False
            .Columns(3).Width = 200
            .Columns(2).Frozen = True
            .Columns(3).Frozen = True
            If (.ColumnCount >= 4) Then .Columns(4).Width = 200
            .Columns(3).DividerWidth = 2
            .Columns(_cColumnVersenden).Width = 70

            ' disable all columns , but not the first columns following workbook and datasource columns  
            For Index As Integer = 0 To .Columns.Count - 1
                If (String.Compare(.Columns(Index).Name, _cColumnVersenden, True) <> 0) Then .Columns(Index).ReadOnly = True
            Next

            ' set columntitle of checkbox
            .Columns(_cColumnVersenden).HeaderText = _ColumnSending
        End With
    End Sub

    ''' <summary>
    ''' Replaces the generated SendEmail column with a checkbox bound to the same field. TrueValue
    ''' -1 and FalseValue 0 match the values that ChangeStatusVersenden and MarkErrorRecords write.
    ''' DisplayIndex 0 shows it first.
    ''' </summary>
    Private Sub AddCheckboxColumn(ByRef dgv As DataGridView)
        ' remove column sendEMail
        dgv.Columns.Remove(_cColumnVersenden)

        ' add CheckBoxColumn
        Dim col As New DataGridViewCheckBoxColumn()

        With col
            .ThreeState = False
            .ValueType = GetType(Boolean)
            .FalseValue = 0
            .TrueValue = -1
            .DataPropertyName = _cColumnVersenden
            .HeaderText = _cColumnVersenden
            .Name = _cColumnVersenden
            .DisplayIndex = 0
        End With
        dgv.Columns.Add(col)
    End Sub

End Class

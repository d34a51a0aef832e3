Partial Public Class frmSerienmail

#Region "Functions"
    ''' <summary>
    ''' Builds _lstColumns from the column names and the first record's values, and collects the
    ''' attachment columns. Enables Cc/Bcc when those columns exist. Takes the first column whose
    ''' value is a valid address as the e-mail column.
    ''' </summary>
    Private Function GetFirstRecord() As Boolean
        Dim Success As Boolean = True
        Dim Column As DataColumn
        ' Read before the Try, so the table must hold at least one row. GetRecipients ensures
        ' this.
        Dim Row As DataRow = _dtRecipients.Rows(0)
        ' Counts only non-additional columns, so it equals the row index in _lstColumns and
        ' dgvColumn.
        Dim IndexDataTable As Integer = -1

        Try
            Dim AttachmentColumn As clsAttachment
            Dim Value As String
            ' The pattern is unanchored and case-insensitive: any column name that contains the
            ' attachment placeholder followed by digits counts.
            Dim CompleteAttachmentColumn As String = _PlaceholderAttachment & _cRegExNumber

            _CountAttachmentColumns = 0

            ' initialize index of email column 
            _IndexEmailColumn = -1
            _EmailColumn = Nothing

            ' initialize the collection object , it is use as datasource to binding the 
            ' column names to the datagridview
            _lstColumns = New List(Of clsRecord)

            ' initialize attachment container 
            _Attachments = New clsAttachments

            For Counter As Integer = 0 To _dtRecipients.Columns.Count - 1
                Column = _dtRecipients.Columns(Counter)

                ' is this a attachment column ? 
                If (System.Text.RegularExpressions.Regex.IsMatch(Column.ColumnName, CompleteAttachmentColumn.ToString(), System.Text.RegularExpressions.RegexOptions.IgnoreCase)) Then
                    ' yes , add information to the attachments container 
                    AttachmentColumn = New clsAttachment
                    _CountAttachmentColumns += 1
                    AttachmentColumn.AttachmentNumber = GetAttachmentNumber(Column.ColumnName)
                    AttachmentColumn.ColumnNameAttachment = Column.ColumnName
                    _Attachments.Add(AttachmentColumn)
                End If

                ' is this a  CC column ? 
                If Not _ExistsColumnCc AndAlso String.Compare(Column.ColumnName, _cColumnCc, True) = 0 Then
                    ' yes , it exists a CC column
                    _ExistsColumnCc = True
                    ' The Cc flag and checkbox are reset in InitializeAfterChangingDatasource
                    ' before each new data source is read.
                    chkCc.Enabled = True
                    chkCc.Checked = True
                End If

                ' is this a  BCC column ? 
                If Not _ExistsColumnBcc AndAlso String.Compare(Column.ColumnName, _cColumnBcc, True) = 0 Then
                    ' yes , it exists a BCC column
                    _ExistsColumnBcc = True
                    chkBcc.Enabled = True
                    chkBcc.Checked = True
                End If

                ' is a additional column ?
                If Not (IsAdditionalColumn(Column.ColumnName)) Then
                    ' no , add column into collection 
                    IndexDataTable += 1

                    ' does the column has a value  ?
                    If Not (String.IsNullOrEmpty(Row(Column.ColumnName).ToString())) Then
                        ' yes , check MS Excel specific data types 
                        If (TypeOf (Row(Column.ColumnName)) Is DateTime) Then
                            ' Dates, decimals and booleans become display text. Decimal uses the
                            ' current culture's currency format.
                            Value = clsFunctions.CheckExcelDateValue(Row(Column.ColumnName).ToString())
                        ElseIf TypeOf (Row(Column.ColumnName)) Is Decimal Then
                            Value = CDec(Row(Column.ColumnName)).ToString("c")
                        ElseIf TypeOf (Row(Column.ColumnName)) Is Boolean Then
                            Value = clsFunctions.CheckExcelBooleanValue(CBool(Row(Column.ColumnName)).ToString())
                        Else
                            ' no , take plain value 
                            Value = Row(Column.ColumnName).ToString()
                        End If
                    Else
                        ' Empty or DBNull values are stored as Nothing.
                        Value = Nothing
                    End If

                    ' fill record into collection 
                    _lstColumns.Add(New clsRecord(Column.ColumnName, Column.DataType, Value))

                    ' check if the current column contains a email address  
                    If _IndexEmailColumn = -1 AndAlso CheckEmailAddress(Row(Column.ColumnName).ToString(), _EmailDelimiter) Then
                        ' yes , store the index and email-column name 
                        _IndexEmailColumn = IndexDataTable
                        ' Only the first matching column is taken. The user can pick another one
                        ' on step 3.
                        _EmailColumn = Column.ColumnName
                    End If
                End If
            Next
        Catch ex As Exception
            Success = False
            _ErrorMessage = ex.Message
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Compares without regard to case. These columns are added or used internally and are never
    ''' offered as placeholders.
    ''' </summary>
    Private Function IsAdditionalColumn(ColumnName As String) As Boolean
        Dim Success As Boolean = False

        If (String.Compare(ColumnName, _cColumnVersenden, True) = 0) OrElse
           (String.Compare(ColumnName, _cColumnDuplikat, True) = 0) OrElse
           (String.Compare(ColumnName, _cColumnError, True) = 0) OrElse
           (String.Compare(ColumnName, _cColumnNameID, True) = 0) OrElse
           (String.Compare(ColumnName, _cColumnExcelVisible, True) = 0) Then
            Success = True
        End If

        Return Success
    End Function

    ''' <summary>
    ''' Parses the digits after the first four characters of the name. Returns 0 when the name is
    ''' not longer than that or the rest is not a number.
    ''' </summary>
    Private Function GetAttachmentNumber(ColumnName As String) As Integer
        Dim AttachmentNumber As Integer

        If (ColumnName.Length > "Link".Length) Then
            If (Integer.TryParse(ColumnName.Substring("Link".Length), AttachmentNumber) = False) Then
                AttachmentNumber = 0
            End If
        End If

        Return AttachmentNumber
    End Function
#End Region
End Class

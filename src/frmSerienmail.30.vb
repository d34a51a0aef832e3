' Counts recipient rows whose send flag is set and stores the result in _CountSelectedRecords.
Partial Public Class frmSerienmail
#Region "Methods"
    ''' <summary>
    ''' search for all selected data records 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CountSelectedRecords()
        Try
            Dim dvRecipients As New DataView()

            _dtRecipients.TableName = "Recipients"
            dvRecipients.Table = _dtRecipients
            ' The grid checkbox writes -1 while other paths write True, so both 1 and -1 count as
            ' selected.
            dvRecipients.RowFilter = "SendEmail IN (1, -1) "
            _CountSelectedRecords = dvRecipients.Count
        Catch ex As Exception
            ' Any failure reports zero selected.
            _CountSelectedRecords = 0
        End Try
    End Sub
#End Region
End Class

Partial Public Class frmSerienmail
    ''' <summary>
    ''' Restores the worksheet or named range chosen last time. This happens only for the same
    ''' workbook path (case ignored), and only if that item still exists.
    ''' </summary>
    Private Sub CheckForLastSelectedItem()
        Dim LastWorkbook = My.Settings.Workbook
        ' The setting is saved with the "$" suffix, but the list holds names without it.
        Dim LastWorksheet As String = My.Settings.Worksheet.Replace("$", Nothing)
        Dim WorksheetSelected As Boolean = My.Settings.WorksheetSelected
        Dim LastNamedRange = My.Settings.NamedRange

        ' is the current workbook , with the last workbook , identical ? 
        If (String.IsNullOrEmpty(LastWorkbook) = False) AndAlso
           (String.Compare(tboWorkbook.Text, LastWorkbook, True) = 0) Then
            ' yes 

            ' is the last selection a worksheet ? 
            If (WorksheetSelected) AndAlso (String.IsNullOrEmpty(LastWorksheet) = False) AndAlso (_Worksheets IsNot Nothing) Then
                ' yes 

                ' exists the last worksheet ? 
                If (_Worksheets.Contains(LastWorksheet)) Then
                    ' yes , set list-item of last worksheet
                    lboWorksheets.SelectedItem = LastWorksheet
                End If

            ElseIf (WorksheetSelected = False) AndAlso (String.IsNullOrEmpty(LastNamedRange) = False) AndAlso (_NamedRanges IsNot Nothing) Then
                ' no , last selection is a named range 

                ' exists the last named-range ? 
                If (_NamedRanges.Contains(LastNamedRange)) Then
                    ' yes , set list-item of last named-range
                    lboNamedRanges.SelectedItem = LastNamedRange
                    ' Named ranges are listed on the second tab.
                    tc_table.SelectedTab = tc_table.TabPages(1) ' set tabpage to the second page 
                End If
            End If
        End If
    End Sub
End Class

' Fixed values for the ID column and MRU list size.
Partial Public Class frmSerienmail
    ' global class constants 
    Private Const _cLastIndex As Integer = 5
    Private Const _cColumnNameID As String = "ID"
    Private Const _cMaxEntriesRegistry As Integer = 5
End Class

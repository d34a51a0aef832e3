Partial Public Class frmSerienmail

#Region "Declarations"

#End Region
End Class

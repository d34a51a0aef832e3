Partial Public Class frmSerienmail
#Region "Constants"
    ' errors class variables 
#End Region
End Class

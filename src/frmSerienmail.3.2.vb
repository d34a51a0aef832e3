' Localized Outlook online and offline notices shown when options and sending start.
Partial Public Class frmSerienmail
    Private _MesssageOutlookOffline As String = My.Resources.frmSerienmailStrings.MessageOutlookOffline
    Private _MesssageOutlookOnline As String = My.Resources.frmSerienmailStrings.MessageOutlookOnline
End Class

' Exposes the subject text and the Outlook mail item to code outside the form.
Partial Public Class frmSerienmail
#Region "Properties"
    ' name of email subject 
    Public Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(ByVal value As String)
            _Subject = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the placeholder step, which reads its subject and HTML body.
    ''' </summary>
    Public Property Mail() As Microsoft.Office.Interop.Outlook.MailItem
        Get
            Return _Mail
        End Get
        Set(ByVal value As Microsoft.Office.Interop.Outlook.MailItem)
            _Mail = value
        End Set
    End Property
#End Region
End Class

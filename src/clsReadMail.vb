Imports Microsoft.Office.Interop.Outlook

Public Class clsReadMail
    Private _SentMails As MAPIFolder
    Private _ns As [NameSpace]
    Private _Mail As MailItem
    Private _cErrorNoFolder As String = My.Resources.clsReadMailStrings.ErrorNoFolder
    Private _cTestmail As String = My.Resources.clsReadMailStrings.TestMail

    Public Sub New()
        ' The namespace and the Sent Items folder are fetched once here, so ShowLastSendMail
        ' always looks at this folder.
        _ns = Globals.ThisAddIn.Application.GetNamespace("MAPI")
        _SentMails = _ns.GetDefaultFolder(OlDefaultFolders.olFolderSentMail)
    End Sub

    Public Sub ShowLastSendMail()
        If _SentMails IsNot Nothing Then
            ' If the newest entry is not a mail item, for example a meeting reply, the call ends
            ' silently.
            If TypeOf _SentMails.Items.GetLast Is MailItem Then
                _Mail = _SentMails.Items.GetLast
            Else
                Exit Sub
            End If
            ' Only a subject that begins with the test-mail prefix from resources is opened; other
            ' sent mails are left alone.
            If _Mail.Subject.StartsWith(_cTestmail) Then
                _Mail.Display()
            End If
        Else
            Throw New ArgumentNullException(_cErrorNoFolder)
        End If
    End Sub
End Class

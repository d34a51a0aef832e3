Imports Microsoft.Office.Interop
''' <summary>
''' Opens the last item of Sent Items when it is a test mail. The folder is resolved once in the
''' constructor.
''' </summary>
Public Class clsReadMail
    Private _SentMails As Outlook.MAPIFolder
    Private _ns As Outlook.NameSpace
    Private _Mail As Outlook.MailItem

    Private _cErrorNoFolder As String = My.Resources.clsReadMailStrings.ErrorNoFolder 'Resources
    Private _cTestmail As String = My.Resources.clsReadMailStrings.TestMail 'Resources

    Public Sub New()

        ' Die Namespace-Klasse stellt das MAPI-Namespace dar. 
        _ns = Globals.ThisAddIn.Application.GetNamespace("MAPI")

        ' Hole Ordner Gesendete Elemente 
        _SentMails = _ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)

    End Sub
    Public Sub ShowLastSendMail()
        'zeigt die letzte in Outlook gesendete Mail

        If Not _SentMails Is Nothing Then
            ' Nothing is shown when the last item isn't a MailItem or its subject doesn't start
            ' with the test mail text. StartsWith is case-sensitive.
            If TypeOf _SentMails.Items.GetLast() Is Outlook.MailItem Then

                'letzte Mail der Collection der gesendeten Elemente holen
                _Mail = CType(_SentMails.Items.GetLast(), Outlook.MailItem)
                If _Mail.Subject.StartsWith(_cTestmail) Then
                    _Mail.Display()
                End If

            End If
        Else
            Throw New ArgumentNullException(_cErrorNoFolder)
        End If

    End Sub

End Class

Imports Microsoft.Office.Interop

''' <summary>
''' Collects recipient, subject, body and options through its properties, then builds one
''' Outlook mail from them in CreateNewMail.
''' </summary>
Public Class clsNewMail
    Private _Email As String
    ''' <summary>
    ''' Created on the first AddUserProperty call and Nothing until then.
    ''' </summary>
    Private _UserProperties As List(Of clsUserProperty)
    Private _Subject As String
    Private _BodyText As String
    Private _Filename As String
    Private _HtmlBody As String
    Private _BodyParagraphs As List(Of String)
    Private _ErrorMessage As String

    Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property

    Property Subject As String
        Get
            Return _Subject
        End Get
        Set(value As String)
            _Subject = value
        End Set
    End Property

    Property BodyText As String
        Get
            Return _BodyText
        End Get
        Set(value As String)
            _BodyText = value
        End Set
    End Property

    Property Filename As String
        Get
            Return _Filename
        End Get
        Set(value As String)
            _Filename = value
        End Set
    End Property

    Property HtmlBody As String
        Get
            Return _HtmlBody
        End Get
        Set(value As String)
            _HtmlBody = value
        End Set
    End Property

    Property BodyParagraphs As List(Of String)
        Get
            Return _BodyParagraphs
        End Get
        Set(value As List(Of String))
            _BodyParagraphs = value
        End Set
    End Property

    ReadOnly Property ErrorMessage As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Stores name/value pairs in call order; CreateNewMail reads only the first pair.
    ''' </summary>
    Sub AddUserProperty(PropertyName As String, Value As String)
        If _UserProperties Is Nothing Then
            _UserProperties = New List(Of clsUserProperty)
        End If

        _UserProperties.Add(New clsUserProperty(PropertyName, Value))
    End Sub

    ''' <summary>
    ''' Builds the mail and then sends it, or only opens it when OnlyDisplaying is True. Any
    ''' failure reaches the caller as a plain System.Exception that carries only the original
    ''' message.
    ''' </summary>
    Sub CreateNewMail(Optional ByVal OnlyDisplaying As Boolean = False)
        Try
            Dim _NewMessage As Outlook.MailItem
            _NewMessage = Globals.ThisAddIn.Application.CreateItem(Outlook.OlItemType.olMailItem)
            With _NewMessage
                .To = _Email
                .Subject = _Subject
                'Wegen Unicode besser Body verwenden
                If _HtmlBody IsNot Nothing Then
                    'Sub muss immer HTML sein
                    .HTMLBody = _HtmlBody
                ElseIf _BodyText IsNot Nothing Then
                    ' Used only when no HtmlBody is given; if both are Nothing the body stays
                    ' as Outlook creates it.
                    .Body = _BodyText
                End If

                ' Paragraphs are inserted only when the item's inspector uses the Word editor;
                ' otherwise they are skipped without notice.
                If _BodyParagraphs IsNot Nothing AndAlso _BodyParagraphs.Count > 0 Then
                    With .GetInspector
                        If .IsWordMail Then

                            Dim oDoc As Word.Document = .WordEditor
                            Dim rng As Word.Range = oDoc.Range

                            ' Collapsing to the start puts the paragraphs ahead of any body
                            ' already set. Each InsertAfter extends the range, so the
                            ' paragraphs keep their order.
                            rng.Collapse(Word.WdCollapseDirection.wdCollapseStart)

                            For i As Integer = 0 To BodyParagraphs.Count - 1
                                rng.InsertAfter(BodyParagraphs(i))
                                ' Two paragraph marks between entries leave a blank line. For
                                ' example, ["A","B"] becomes A, blank line, B, followed by the
                                ' closing mark below.
                                If i < BodyParagraphs.Count - 1 Then
                                    rng.InsertParagraphAfter()
                                    rng.InsertParagraphAfter()
                                End If
                            Next
                            'Zur Sicherheit
                            rng.InsertParagraphAfter()
                        End If
                    End With
                End If

                If _UserProperties IsNot Nothing Then
                    Dim _utemp = _UserProperties(0)
                    ' The first stored pair becomes a text-typed user property on the item,
                    ' named by that pair's PropertyName.
                    .UserProperties.Add(_utemp.PropertyName, Outlook.OlUserPropertyType.olText).Value = _UserProperties(0).Value
                End If

                If Not String.IsNullOrEmpty(_Filename) Then
                    ' The HTML copy is written before Send or Display, so it holds the mail
                    ' exactly as it was built.
                    .SaveAs(_Filename, Outlook.OlSaveAsType.olHTML)
                End If

                If Not OnlyDisplaying Then
                    .Send()
                Else
                    .Display()
                End If

            End With

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

End Class

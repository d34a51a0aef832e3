' Builds an Outlook mail item from values set on the instance and either sends it or shows it.
' Callers set Email, Subject and a body, and can optionally queue user properties with
' AddUserProperty and set a Filename, before calling CreateNewMail. HtmlBody wins over BodyText
' when both are set. If a Filename is given, the item is saved as HTML before it is sent or
' displayed.
Imports Microsoft.Office.Interop.Outlook

Public Class clsNewMail

    Private _Email As String
    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property

    ''' <summary>
    ''' Created lazily by AddUserProperty and stays Nothing until the first property is added.
    ''' </summary>
    Private _UserProperties As List(Of clsUserProperty)

    Private _Subject As String
    Public Property Subject As String
        Get
            Return _Subject
        End Get
        Set(value As String)
            _Subject = value
        End Set
    End Property
    Private _BodyText As String
    Public Property BodyText As String
        Get
            Return _BodyText
        End Get
        Set(value As String)
            _BodyText = value
        End Set
    End Property
    Private _Filename As String

    Public Property Filename As String
        Get
            Return _Filename
        End Get
        Set(value As String)
            _Filename = value
        End Set
    End Property
    Private _HtmlBody As String

    Public Property HtmlBody As String
        Get
            Return _HtmlBody
        End Get
        Set(value As String)
            _HtmlBody = value
        End Set
    End Property

    Private _ErrorMessage As String
    Public ReadOnly Property ErrorMessage As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    Sub New()

    End Sub

    Public Sub AddUserProperty(PropertyName As String, Value As String)
        If _UserProperties Is Nothing Then                                         ' wenn noch nicht initialisiert
            _UserProperties = New List(Of clsUserProperty)                   ' dann initialisieren
        End If

        _UserProperties.Add(New clsUserProperty(PropertyName, Value))
    End Sub

    Public Sub CreateNewMail(Optional ByVal OnlyDisplaying As Boolean = False)
        Try
            Dim objMail As MailItem = Globals.ThisAddIn.Application.CreateItem(OlItemType.olMailItem)
            objMail.To = _Email
            objMail.Subject = _Subject

            ' BodyText is used only when HtmlBody is Nothing; with neither set, the body stays
            ' empty.
            If _HtmlBody IsNot Nothing Then
                objMail.HTMLBody = _HtmlBody
            ElseIf _BodyText IsNot Nothing Then
                objMail.Body = _BodyText
            End If
            If _UserProperties IsNot Nothing Then
                Dim FirstProperty = _UserProperties.Item(0)
                Dim UserPropertyOutlook = objMail.UserProperties.Add(FirstProperty.PropertyName, OlUserPropertyType.olText)
                UserPropertyOutlook.Value = FirstProperty.Value
            End If

            ' An empty or Nothing Filename skips saving.
            If Not String.IsNullOrEmpty(_Filename) Then objMail.SaveAs(_Filename, OlSaveAsType.olHTML)
            ' OnlyDisplaying defaults to False, so by default the mail is sent at once without
            ' being shown.
            If Not OnlyDisplaying Then
                objMail.Send()
            Else
                objMail.Display()
            End If

            objMail = Nothing

        Catch ex As System.Exception
            ' Callers receive a plain System.Exception carrying only the original message; the
            ' inner exception is not attached.
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
End Class

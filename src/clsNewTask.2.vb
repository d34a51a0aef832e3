' Creates an Outlook task from the Subject and BodyText set on the instance and opens it in a
' window for the user to finish; this code neither saves nor assigns it.
Imports Microsoft.Office.Interop.Outlook

Public Class clsNewTask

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

    Private _ErrorMessage As String
    Public ReadOnly Property ErrorMessage As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    Sub New()

    End Sub

    Public Sub CreateNewTask()
        Dim objTask As TaskItem = Globals.ThisAddIn.Application.CreateItem(OlItemType.olTaskItem)
        With objTask
            .Subject = _Subject
            .Body = _BodyText
            ' Displaying leaves saving or discarding the task to the user, since this method never
            ' calls Save.
            .Display()
        End With
    End Sub
End Class

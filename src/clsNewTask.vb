Imports Microsoft.Office.Interop

''' <summary>
''' Opens a new Outlook task with the given subject and body for the user to finish.
''' </summary>
Public Class clsNewTask
    Private _Subject As String
    Private _BodyText As String
    Private _ErrorMessage As String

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

    ReadOnly Property ErrorMessage As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' The task is shown but never saved here, so it exists in Outlook only if the user saves
    ''' it. Unset properties leave the subject or body as Nothing.
    ''' </summary>
    Sub CreateNewTask()
        Dim _NewTask As Outlook.TaskItem
        _NewTask = Globals.ThisAddIn.Application.CreateItem(Outlook.OlItemType.olTaskItem)
        With _NewTask
            .Subject = _Subject
            .Body = _BodyText
        End With
        _NewTask.Display()
    End Sub
End Class

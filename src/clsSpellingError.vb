Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Word

Public Class clsSpellingError
    Private _doc As Document
    Private _MailInspector As Inspector

    Public Sub New()
    End Sub
    Public Property MailInspector As Inspector
        Get
            Return _MailInspector
        End Get
        Set(value As Inspector)
            _MailInspector = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when there is no inspector, the item is not a mail, or the editor is not Word,
    ''' because the result is never assigned in those cases.
    ''' </summary>
    Public Function CountSpellingErrors() As Integer
        If _MailInspector IsNot Nothing Then
            If TypeOf _MailInspector.CurrentItem Is MailItem Then
                If _MailInspector.IsWordMail Then
                    ' Keeps the Word document for IgnoreSpellingErrors, which does nothing until
                    ' this method has found one.
                    _doc = _MailInspector.WordEditor
                    CountSpellingErrors = _doc.SpellingErrors.Count
                End If
            End If
        End If
    End Function

    Public Sub IgnoreSpellingErrors()
        If _doc IsNot Nothing Then
            For Each item As Range In _doc.SpellingErrors
                ' Turning proofing off on each flagged range hides that error from later checks.
                item.NoProofing = True
            Next
        End If
    End Sub

End Class

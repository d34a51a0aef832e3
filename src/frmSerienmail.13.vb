Partial Public Class frmSerienmail
    ''' <summary>
    ''' Returns False if either the subject or the body refers to a missing placeholder. The subject
    ''' must be checked first, because every call clears _PlaceholderText.
    ''' </summary>
    Private Function GetPlaceholders() As Boolean
        Dim Success As Boolean = True
        Dim SubjectOK As Boolean = True
        Dim TextOK As Boolean = True

        ' does this mail object exist ? 
        If (String.IsNullOrEmpty(_Mail.Subject) = False) Then
            ' yes , check placeholders in mail-subject 
            SubjectOK = GetPlaceholderFromExpression(_Mail.Subject, enMailRange.Subject)
        End If

        ' does mail text exist ? 
        If (String.IsNullOrEmpty(_Mail.HTMLBody) = False) Then
            ' yes , check placeholders in mail-text 
            TextOK = GetPlaceholderFromExpression(_Mail.HTMLBody, enMailRange.Text)
        End If

        If (SubjectOK = False) OrElse (TextOK = False) Then
            Success = False
        End If

        Return Success
    End Function
End Class

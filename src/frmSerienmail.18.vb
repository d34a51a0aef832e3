' Checks one part of the mail, subject or HTML body, for placeholders and stores the found
' placeholders and links in the fields for that part. GetPlaceholders calls it for each non-empty
' part, and SendEmails and SendTestEmail later pass these fields to clsSendEmail.
Partial Public Class frmSerienmail

#Region "Enums"
    ''' <summary>
    ''' Chooses which pair of placeholder and link fields receives the checker's results.
    ''' </summary>
    Private Enum enMailRange
        Subject
        Text
    End Enum
#End Region

    Private Function GetPlaceholderFromExpression(Expression As String, MailRange As enMailRange) As Boolean
        ' check only a mail-range for placeholders 
        Dim PlaceholdersOK As Boolean = True
        Dim CheckPlaceholder As clsCheckPlaceholder

        ' initialize placeholder container 
        _PlaceholderText = Nothing

        ' _PlaceholderText is cleared on every call, even for the subject; since GetPlaceholders
        ' checks the subject first, a non-empty body still ends with its own result.
        CheckPlaceholder = New clsCheckPlaceholder()

        ' set datasource and variable for checkplaceholders 
        CheckPlaceholder.Expression = Expression
        CheckPlaceholder.Columns = _lstColumns
        CheckPlaceholder.MailRange = MailRange

        ' does the subject contain placeholders  ? 
        If (CheckPlaceholder.FindPlaceholders > enPlaceholderType.None) Then
            Select Case MailRange
                Case enMailRange.Subject
                    ' yes 
                    _PlaceholderSubject = New clsPlaceholders()
                    _PlaceholderSubject = CheckPlaceholder.Placeholders
                    ' Links are kept per part and handed to clsSendEmail together with the
                    ' placeholders.
                    _LinksSubject = CheckPlaceholder.Links

                Case enMailRange.Text
                    ' yes 
                    _PlaceholderText = New clsPlaceholders()
                    _PlaceholderText = CheckPlaceholder.Placeholders
                    _LinksText = CheckPlaceholder.Links
            End Select

            ' True means nothing is missing; when no placeholder is found the result stays True,
            ' so a part without placeholders passes.
            PlaceholdersOK = Not CheckPlaceholder.MissingPlaceholder
        End If

        CheckPlaceholder = Nothing

        Return PlaceholdersOK
    End Function
End Class

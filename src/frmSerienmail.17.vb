' Scans the mail subject for placeholders and keeps the found set in _PlaceholderSubject.
Partial Public Class frmSerienmail
    Private Function GetPlaceholderSubject() As Boolean
        ' Stays False when no placeholder is found.
        Dim PlaceholdersOK As Boolean
        Dim CheckPlaceholder As clsCheckPlaceholder

        ' initialize placeholder container 
        _PlaceholderSubject = Nothing

        CheckPlaceholder = New clsCheckPlaceholder()

        ' set datasource and variable for checkplaceholders 
        CheckPlaceholder.Expression = _Mail.Subject
        ' The checker gets the column list built by GetFirstRecord, so that method must have run
        ' first.
        CheckPlaceholder.Columns = _lstColumns

        ' does the subject contain placeholders  ? 
        If (CheckPlaceholder.FindPlaceholders > enPlaceholderType.None) Then
            ' yes 
            _PlaceholderSubject = New clsPlaceholders()
            ' The instance created just above is replaced by the checker's own collection.
            _PlaceholderSubject = CheckPlaceholder.Placeholders
            PlaceholdersOK = CheckPlaceholder.MissingPlaceholder
        End If

        CheckPlaceholder = Nothing

        Return PlaceholdersOK
    End Function
End Class

Partial Public Class frmSerienmail
    ''' <summary>
    ''' Compares the whole cell lower-cased, without trimming, and skips empty cells. The first
    ''' occurrence and every later one are marked, but only the later ones are counted: three rows
    ''' with the same address give _CountDuplicates = 2.
    ''' </summary>
    Private Sub CheckForDuplicateEmailAddresses()
        Dim EmailAddress As String

        _EmailAddresses = New Dictionary(Of String, Integer)
        _CountDuplicates = 0

        Try
            With _dtRecipients
                For Index As Integer = 0 To .Rows.Count - 1
                    EmailAddress = .Rows(Index)(_EmailColumn).ToString().ToLower()

                    If Not (String.IsNullOrEmpty(EmailAddress)) Then
                        ' does the email address exist in  the list ? 
                        If (_EmailAddresses.ContainsKey(EmailAddress)) Then
                            ' yes , mark current record and previous record as duplicate 
                            .Rows(_EmailAddresses.Item(EmailAddress))(_cColumnDuplikat) = True
                            _CountDuplicates += 1
                            .Rows(Index)(_cColumnDuplikat) = True
                        Else
                            ' no , add datarecord into list 
                            _EmailAddresses.Add(EmailAddress, Index)
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            ' error has occurred , show it 
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class

Imports System.IO

Partial Public Class frmSerienmail
    ''' <summary>
    ''' Returns True only when the path is not empty and the file exists. Otherwise _ErrorMessage
    ''' says why.
    ''' </summary>
    Private Function CheckFile() As Boolean
        Dim Success As Boolean = False

        Try
            _ErrorMessage = String.Empty

            ' does a filename exist ? 
            If (tboWorkbook.TextLength > 0) Then
                'yes , check if file exists 
                If (File.Exists(tboWorkbook.Text)) Then
                    Success = True
                Else
                    ' The "%" in the message takes the path that was entered.
                    _ErrorMessage = _ErrorExcelFile.Replace(_cPercent, tboWorkbook.Text)
                End If
            Else
                _ErrorMessage = _NoExcelFile
            End If
        Catch ex As Exception
            ' show error message if error condition occurs 
            _ErrorMessage = ex.Message
        End Try

        Return Success
    End Function

End Class

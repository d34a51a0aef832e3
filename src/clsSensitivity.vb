Imports Microsoft.Office.Interop.Outlook

Public Class clsSensitivity
    Private Const _cPropTagMsipLabels As String = "http://schemas.microsoft.com/mapi/string/{00020386-0000-0000-C000-000000000046}/msip_labels/0x0000001F"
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

    ' SEMMA-292
    Public Function IsCheckSensitivityOk() As Boolean
        ' Starts as True, so a missing inspector, a non-mail item, a mail without a label or an
        ' already saved mail all pass; only a failed save returns False.
        IsCheckSensitivityOk = True
        If _MailInspector IsNot Nothing Then
            If TypeOf _MailInspector.CurrentItem Is MailItem Then
                Dim mi As MailItem = CType(_MailInspector.CurrentItem, MailItem)
                Dim s As String = GetPropTagMsipLabels(mi)
                If Not String.IsNullOrEmpty(s) Then
                    'sensitivity label gefunden
                    If Not mi.Saved Then
                        Try
                            mi.Save()
                        Catch ex As System.Exception
                            IsCheckSensitivityOk = False
                        End Try
                    End If
                End If
            End If
        End If
    End Function

    ' SEMMA-292
    Private Function GetPropTagMsipLabels(ByRef mail As MailItem) As String
        ' Reads the label text from a named MAPI property through PropertyAccessor; if the
        ' property is absent or the read throws, the empty default is returned, which the caller
        ' treats as no label.
        GetPropTagMsipLabels = String.Empty
        Try
            GetPropTagMsipLabels = mail.PropertyAccessor.GetProperty(_cPropTagMsipLabels).ToString
        Catch ex As System.Exception

        End Try
    End Function
End Class

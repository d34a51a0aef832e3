Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' Infoform
''' </summary>
Public Class frmInfo
    ''' <summary>
    ''' Prefixed to the homepage label's text, so that text must hold only host and path; a text
    ''' already starting with a scheme would get it twice.
    ''' </summary>
    Private Const mcHttp As String = "http://"
    Private Const mcMailto As String = "mailto:"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub llbHomepage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbHomepage.LinkClicked
        LinkClicked(mcHttp & Me.llbHomepage.Text)
    End Sub

    ''' <summary>
    ''' Passes the URI to clsFunctions.FollowHyperlink, which lets the shell open it in the default
    ''' browser or mail client. Any exception is shown in an error box instead of leaving the click handler.
    ''' </summary>
    Private Sub LinkClicked(ByVal Link As String)
        Try
            clsFunctions.FollowHyperlink(Link)
        Catch exErr As Exception
            System.Windows.Forms.MessageBox.Show(exErr.Message, "Serienmail", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub llbEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbEmail.LinkClicked
        ' The label text becomes the mail recipient, for example "mailto:" plus the shown address.
        LinkClicked(mcMailto & Me.llbEmail.Text)
    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads the assembly version, which shows all four parts, such as 1.2.0.0.
        Me.lblVersion.Text = "Serienmail Vers. " & My.Application.Info.Version.ToString()
    End Sub

End Class

''' <summary>
''' Dialog that lets the user pick one of two editions and hands the choice back through EditionType
''' once ShowDialog returns OK.
''' </summary>
Public Class frmOrderEdition

    '=== public variables =========================================================================

    Private _EditionType As Integer
    ''' <summary>
    ''' Holds 1 when the Pro radio button was checked at OK and 0 otherwise; on Cancel it keeps
    ''' whatever value it had before the dialog opened.
    ''' </summary>
    Public Property EditionType As Integer
        Get
            Return _EditionType
        End Get
        Set(ByVal value As Integer)
            _EditionType = value
        End Set
    End Property

    '=== events ===================================================================================

    Private Sub frmOrderEdition_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Fills the read-only note box from the localized resource text each time the form loads.
        SetDefaults()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If rdbSerienmalPro.Checked = True Then
            _EditionType = 1
        Else
            _EditionType = 0
        End If
        ' Setting DialogResult is what reports the outcome to the ShowDialog caller; Close then
        ' ends the modal dialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '=== private functions ========================================================================

    Private Sub SetDefaults()
        Dim strText As String = My.Resources.frmOrderEditionStrings.MessageEditionType
        tboNote.Text = strText
    End Sub

End Class

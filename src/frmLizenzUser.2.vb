' Shows the current licence state and passes the user's choice back to the caller through
' read-only flags. On Load, CheckLicense fills the email, licensee, city and version boxes from
' the shared pLicenseState and from values the caller set through the write-only properties. The
' buttons and form-level keys do not act on the licence themselves. Ordering sets NewMail, while
' the hardware button or Backspace sets CheckHardwareLicense, and each then closes the form so the
' caller can read the flag afterwards. LicenseeName, LicenseeCity and LicenseVersion must be set
' before the form is shown, because Load reads them only once.
Imports System.ComponentModel
Imports Microsoft.Win32

Public Class frmLizenzUser
    Private _IsDemoLicense As Boolean = False
    ''' <summary>
    ''' Text shown as the licensee when no valid licence exists; tboLizenznehmer_Validated compares
    ''' the box against it.
    ''' </summary>
    Private _Demo As String = My.Resources.frmLizenzUserStrings.cDemo
    Private _Lizenz As clsCheckLicense
    Private _ErrorHardwareInfo As String = My.Resources.frmLizenzUserStrings.cErrorHardwareInfo
    Private _KeyAlreadyExists As String = My.Resources.frmLizenzUserStrings.cKeyAlreadyExists

    Private _LicenseeName As String
    Public WriteOnly Property LicenseeName() As String
        Set(ByVal value As String)
            _LicenseeName = value
        End Set
    End Property

    Private _LicenseeCity As String
    Public WriteOnly Property LicenseeCity() As String
        Set(ByVal value As String)
            _LicenseeCity = value
        End Set
    End Property


    Private _LicenseVersion As String     ' Patchversion der VSTO - Lösung
    Public WriteOnly Property LicenseVersion() As String
        Set(ByVal value As String)
            _LicenseVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes True only when Order is clicked while the licence is not valid; it stays False when
    ''' the form is cancelled.
    ''' </summary>
    Private _NewMail As Boolean
    Public ReadOnly Property NewMail() As Boolean
        Get
            Return _NewMail
        End Get
    End Property

    ''' <summary>
    ''' Set by the hardware button or the Backspace key just before the form closes.
    ''' </summary>
    Private _CheckHardwareLicense As Boolean
    Public ReadOnly Property CheckHardwareLicense As Boolean
        Get
            Return _CheckHardwareLicense
        End Get
    End Property


#Region "Methods"

    ''' <summary>
    ''' Returns True in every case, because the result is set before the Try and any exception is
    ''' shown in a message box instead of being rethrown.
    ''' </summary>
    Private Function CheckLicense() As Boolean
        ' --------------------------------------------------------------------------
        ' Check license
        ' --------------------------------------------------------------------------
        CheckLicense = True
        Try
            ' keine Lizenz vorhanden -> Demo !
            tboEmailAddress.Text = clsFunctions.GetEmailAddress()
            ' A valid licence disables Order and shows the stored licensee and city. Otherwise the
            ' demo text is shown, the city box is left as it is and Order stays enabled.
            If pLicenseState = enLicenseState.Valid Then
                chkGueltig.Checked = True
                chkDemo.Checked = False
                tboLizenznehmer.Text = _LicenseeName
                tboOrt.Text = _LicenseeCity
                btnOrder.Enabled = False
            Else
                chkGueltig.Checked = False
                chkDemo.Checked = True
                tboLizenznehmer.Text = _Demo
            End If
            tboVersion.Text = _LicenseVersion
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Private Sub ValidateTextboxOnInteger(ByVal tbo As TextBox, ByVal e As CancelEventArgs, ByVal Mandatory As Boolean)
        ' --------------------------------------------------------------------------
        ' Check value to integer
        ' --------------------------------------------------------------------------
        Dim Value As Integer
        Dim Message As String = My.Resources.frmLizenzUserStrings.MessageNoInteger
        Dim IsValid As Boolean = True

        ' For example, "12" passes; "0" and "-3" parse but fail the greater-than-zero test; "1.5"
        ' counts as numeric but fails Integer.TryParse. An empty box is an error only when
        ' Mandatory is True.
        If tbo.TextLength > 0 AndAlso IsNumeric(tbo.Text) Then
            If Not Integer.TryParse(tbo.Text, Value) Then
                IsValid = False     ' no numeric character -> error
            ElseIf Value <= 0 Then
                IsValid = False     ' no numeric character -> error
            End If
        ElseIf Mandatory Then
            IsValid = False     ' no string -> error
        End If

        If Not IsValid Then
            tbo.SelectAll()
            MessageBox.Show(Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cancelling the validation keeps focus in the text box until the user enters an
            ' accepted value.
            e.Cancel = True
        End If
    End Sub

    Private Sub SetNewLicenseInformation()
        ' --------------------------------------------------------------------------
        ' Set new license values
        ' --------------------------------------------------------------------------

        ' neue Lizenz Information übernehmen
        pLicenseInfo = _Lizenz.LicenseInfo
        pLicenseState = enLicenseState.Valid

    End Sub

    Private Sub OpenFormHardwareLicense()
        ' --------------------------------------------------------------------------
        ' Close form and open form for hardware license
        ' --------------------------------------------------------------------------

        Dim f As frmLizenz = New frmLizenz()
        Me.Close()
        f.ShowDialog()
        f.Dispose()

    End Sub

    Private Sub CheckAzureFunction()
        ' --------------------------------------------------------------------------
        ' start check
        ' --------------------------------------------------------------------------

        Dim Message As String = My.Resources.frmLizenzUserStrings.MessageNoEmail

        ' The check dialog opens only when an email address is present; an empty box shows a
        ' message instead.
        If tboEmailAddress.TextLength > 0 Then
            Dim f As New frmCheckAzureFunction
            f.Email = tboEmailAddress.Text
            f.ShowDialog()
            f.Dispose()
        Else
            MessageBox.Show(Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

#End Region


#Region "Eventhandler"

    Private Sub frmLizenzUser_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            CheckLicense()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnOrder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOrder.Click
        ' Order is already disabled for a valid licence at Load, so the Else branch covers a state
        ' that became valid after Load.
        If pLicenseState <> enLicenseState.Valid Then
            Try
                _NewMail = True
                Me.Close()
            Catch ex As System.Exception
                MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show(_KeyAlreadyExists, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnCheckHardwareLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCheckHardwareLicense.Click
        _CheckHardwareLicense = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub tboLizenznehmer_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles tboLizenznehmer.Validated
        ' String.Compare is case-sensitive and culture-aware, so "demo" typed in another case does
        ' not match _Demo.
        _IsDemoLicense = (String.Compare(tboLizenznehmer.Text, _Demo) = 0)
    End Sub

    Private Sub tboLizenznehmer_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles tboLizenznehmer.Enter
        With tboLizenznehmer
            ' Clearing the selection before moving the start puts the caret at the beginning
            ' without selecting the text that entering the box would otherwise select.
            .SelectionLength = 0
            .SelectionStart = 0
        End With
    End Sub

    Private Sub frmBriefkopf_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' Backspace works like the hardware-licence button, so the caller sees
        ' CheckHardwareLicense as True after the form closes.
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = True
            _CheckHardwareLicense = True
            Me.Close()
        ElseIf e.KeyChar = ChrW(16) Then
            e.Handled = True
            CheckAzureFunction()
        End If
    End Sub


#End Region


End Class

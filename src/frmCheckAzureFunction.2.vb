''' <summary>
''' Form showing the license lookup for the Email assigned before it is displayed. Load copies the
''' address into the text box, then starts the Async Sub CheckAzureFunction, which awaits
''' clsCheckLicense.GetCustomer. It shows customer name, city and version on success. With no
''' license it shows a resource error text when the lookup's message is empty or "Not Found"
''' (ignoring case), otherwise that message. Exceptions in the lookup are caught and their message
''' shown instead.
''' </summary>
Public Class frmCheckAzureFunction
    Private _Email As String

    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property

    Private Sub frmCheckAzureFunction_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetDefaults()
        CheckAzureFunction()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub SetDefaults()
        tboEmailAddress.Text = _Email
    End Sub

    Private Async Sub CheckAzureFunction()
        Try
            Dim oCheckLicense As New clsCheckLicense()
            Dim oLicense = Await oCheckLicense.GetCustomer(_Email)
            Dim sMessage As String

            If Not oLicense Is Nothing Then
                sMessage = String.Format(My.Resources.frmCheckAzureFunctionStrings.cMessage, oLicense.CustomerName, oLicense.City, oLicense.Version)
            Else
                If Not String.IsNullOrEmpty(oCheckLicense.ErrorMessage) Then
                    If String.Compare(oCheckLicense.ErrorMessage, "Not Found", True) = 0 Then
                        sMessage = My.Resources.frmCheckAzureFunctionStrings.cMessageError
                    Else
                        sMessage = oCheckLicense.ErrorMessage
                    End If
                Else
                    sMessage = My.Resources.frmCheckAzureFunctionStrings.cMessageError
                End If
            End If
            tboErgebnis.Text = sMessage
        Catch ex As Exception
            tboErgebnis.Text = ex.Message
        End Try

    End Sub

End Class

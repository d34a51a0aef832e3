' Form that lists the Outlook accounts in a grid. On load, GetAccounts copies each Account from
' clsInfoOutlook into a clsAccount, binds the list to the grid and then relabels and resizes the
' generated columns. Any error on load is shown in a message box.
Imports Microsoft.Office.Interop.Outlook

Public Class frmAccounts

    Private Sub frmAccounts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            GetAccounts()
        Catch ex As System.Exception
            ' Errors are shown but the form stays open with an empty grid.
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub GetAccounts()
        Dim oInfoOutlook As New clsInfoOutlook()
        Dim arrAccounts = oInfoOutlook.Accounts

        ' With no accounts or an empty list the grid stays unbound, and column settings are
        ' skipped because the columns only exist after binding.
        If Not arrAccounts Is Nothing Then
            If arrAccounts.Count > 0 Then
                Dim lstAccounts As New List(Of clsAccount)
                For Each acc As Account In arrAccounts
                    Dim ac As New clsAccount()
                    With ac
                        .SmtpAddress = acc.SmtpAddress
                        .DisplayName = acc.DisplayName
                        .CurrentUser = acc.CurrentUser.Name
                        ' The enum is turned into display text here; the raw AccountType column is
                        ' hidden in the grid.
                        .AccountTypeAsString = clsFunctions.AccountTypeToString(acc.AccountType)
                        .ExchangeMailboxServerName = acc.ExchangeMailboxServerName
                        .ExchangeMailboxServerVersion = acc.ExchangeMailboxServerVersion
                        ' DeliveryStore can be Nothing, leaving DeliveryStoreName at its default.
                        If Not acc.DeliveryStore Is Nothing Then .DeliveryStoreName = acc.DeliveryStore.DisplayName
                    End With
                    lstAccounts.Add(ac)
                Next
                ' Binding creates one column per clsAccount property, named after the property,
                ' which ChangeDatagridViewSettings then looks up by name.
                dgvAccounts.DataSource = lstAccounts
                ChangeDatagridViewSettings()
            End If
        End If
    End Sub

    Private Sub ChangeDatagridViewSettings()
        With dgvAccounts
            ' Columns are found by property name, so renaming a clsAccount property makes this
            ' lookup return Nothing and the assignment fail.
            .Columns("SmtpAddress").HeaderText = My.Resources.frmAccountsStrings.SmtpAddress
            .Columns("SmtpAddress").Width = 200
            .Columns("AccountType").Visible = False
            .Columns("AccountTypeAsString").HeaderText = My.Resources.frmAccountsStrings.AccountType
            .Columns("DisplayName").HeaderText = My.Resources.frmAccountsStrings.DisplayName
            .Columns("DisplayName").Width = 200
            .Columns("CurrentUser").HeaderText = My.Resources.frmAccountsStrings.User
            ' The Exchange headers are fixed text, not read from the resource strings.
            .Columns("ExchangeMailboxServerName").HeaderText = "Exchange Server"
            .Columns("ExchangeMailboxServerName").Width = 200
            .Columns("ExchangeMailboxServerVersion").HeaderText = "Exchange Version"
            .Columns("ExchangeMailboxServerVersion").Width = 120
            .Columns("DeliveryStoreName").HeaderText = My.Resources.frmAccountsStrings.Store
            .Columns("DeliveryStoreName").Width = 200

        End With
    End Sub
End Class

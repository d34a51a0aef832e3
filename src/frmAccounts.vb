Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmAccounts

    ''' <summary>
    ''' Any exception from GetAccounts, Outlook interop errors included, ends up in this message
    ''' box; the dialog then stays open with whatever the grid held, usually nothing.
    ''' </summary>
    Private Sub frmAccounts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            GetAccounts()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies each Outlook account into a clsAccount so the grid binds to plain objects instead of
    ''' live Outlook ones; with no accounts or a missing Accounts object the grid stays empty and no
    ''' column setup runs.
    ''' </summary>
    Private Sub GetAccounts()
        Dim Info As New clsInfoOutlook '20201006
        Dim acs As Outlook.Accounts = Info.Accounts
        Dim lst As List(Of clsAccount)
        Dim ac As clsAccount
        ' Read once before the loop, so every account is handled with the same online state.
        Dim IsOffline As Boolean = Info.IsOutlookOffline() '20201006

        If acs IsNot Nothing Then
            If acs.Count > 0 Then
                lst = New List(Of clsAccount)
                For Each acc As Outlook.Account In acs
                    ac = New clsAccount
                    With ac
                        .SmtpAddress = acc.SmtpAddress
                        .DisplayName = acc.DisplayName
                        .CurrentUser = acc.CurrentUser.Name
                        .AccountTypeAsString = clsFunctions.AccountTypeToString(acc.AccountType) '20201006 Accounttyp als String setzen
                        'Nur wenn Outlook online ist, die Exchange-Eigenschaften ergänzen
                        If IsOffline = False Then                                               '20201006
                            .ExchangeMailboxServerName = acc.ExchangeMailboxServerName          '20201006
                            .ExchangeMailboxServerVersion = acc.ExchangeMailboxServerVersion        '20201006
                        End If
                        ' Accounts without a delivery store keep DeliveryStoreName at its default.
                        If acc.DeliveryStore IsNot Nothing Then
                            .DeliveryStoreName = acc.DeliveryStore.DisplayName
                        End If
                    End With
                    lst.Add(ac)
                Next
                ' Binding a List(Of clsAccount) makes the grid generate one column per public
                ' property, named after it; the columns looked up in ChangeDatagridViewSettings
                ' exist only after this line.
                dgvAccounts.DataSource = lst

                ChangeDatagridViewSettings() '20200305
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every name used here must match a clsAccount property; after a property rename
    ''' .Columns(name) returns Nothing and the next member access throws, which the Load handler
    ''' shows as an error.
    ''' </summary>
    Private Sub ChangeDatagridViewSettings()
        With dgvAccounts
            .Columns("SmtpAddress").HeaderText = My.Resources.frmAccountsStrings.SmtpAddress
            .Columns("SmtpAddress").Width = 200
            ' Freezing keeps the address column in place while the other columns scroll sideways.
            .Columns("SmtpAddress").Frozen = True

            ' The AccountType column is hidden; AccountTypeAsString, built from the Outlook
            ' account type in GetAccounts, is shown instead.
            .Columns("AccountType").Visible = False '20201006
            .Columns("AccountTypeAsString").HeaderText = My.Resources.frmAccountsStrings.AccountType '20201006

            .Columns("DisplayName").HeaderText = My.Resources.frmAccountsStrings.DisplayName
            .Columns("DisplayName").Width = 200

            .Columns("CurrentUser").HeaderText = My.Resources.frmAccountsStrings.User
            ' This header is a fixed text, unlike the others, which come from the resources.
            .Columns("ExchangeMailboxServerName").HeaderText = "Exchange Server"
            .Columns("ExchangeMailboxServerName").Width = 200

            .Columns("ExchangeMailboxServerVersion").HeaderText = My.Resources.frmAccountsStrings.ExchangeVersion
            .Columns("ExchangeMailboxServerVersion").Width = 120

            .Columns("DeliveryStoreName").HeaderText = My.Resources.frmAccountsStrings.Store
            .Columns("DeliveryStoreName").Width = 200

        End With

    End Sub
End Class

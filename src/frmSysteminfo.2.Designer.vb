<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSysteminfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSysteminfo))
        Dim lblMachineName As System.Windows.Forms.Label
        Dim lblAppName As System.Windows.Forms.Label
        Dim lblAppDirectory As System.Windows.Forms.Label
        Dim lblScreenResolution As System.Windows.Forms.Label
        Dim lblAuthentication As System.Windows.Forms.Label
        Dim lblUsername As System.Windows.Forms.Label
        Dim lblIPAdresse As System.Windows.Forms.Label
        Dim lblMacAddress As System.Windows.Forms.Label
        Dim lblProcessorID As System.Windows.Forms.Label
        Dim lblSmtpAddressFirstAccount As System.Windows.Forms.Label
        Dim lblCountAccounts As System.Windows.Forms.Label
        Dim lblAccountTypeFirstAccount As System.Windows.Forms.Label
        Me.gboBetriebssystem = New System.Windows.Forms.GroupBox()
        Me.tboVersion = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.tboWindowsDirectory = New System.Windows.Forms.TextBox()
        Me.lblWindowsDirectory = New System.Windows.Forms.Label()
        Me.tboBetriebssystem = New System.Windows.Forms.TextBox()
        Me.lblBetriebssystem = New System.Windows.Forms.Label()
        Me.tboSystemDirectory = New System.Windows.Forms.TextBox()
        Me.lblSystemDirectory = New System.Windows.Forms.Label()
        Me.gpoAnwendung = New System.Windows.Forms.GroupBox()
        Me.tboAppDirectory = New System.Windows.Forms.TextBox()
        Me.tboAppName = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.gboOutlook = New System.Windows.Forms.GroupBox()
        Me.tboDefaultStore = New System.Windows.Forms.TextBox()
        Me.lblDefaultStore = New System.Windows.Forms.Label()
        Me.tboProfile = New System.Windows.Forms.TextBox()
        Me.lblProfile = New System.Windows.Forms.Label()
        Me.tboExchangeServerName = New System.Windows.Forms.TextBox()
        Me.lblExchangeServerName = New System.Windows.Forms.Label()
        Me.tboOutlookStatus = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.tboOutlookVersion = New System.Windows.Forms.TextBox()
        Me.lblOutlookVersion = New System.Windows.Forms.Label()
        Me.gpoPC = New System.Windows.Forms.GroupBox()
        Me.tboProcessorID = New System.Windows.Forms.TextBox()
        Me.tboMacAddress = New System.Windows.Forms.TextBox()
        Me.tboIPAdresse = New System.Windows.Forms.TextBox()
        Me.tboScreenResolution = New System.Windows.Forms.TextBox()
        Me.tboMachineName = New System.Windows.Forms.TextBox()
        Me.gboUser = New System.Windows.Forms.GroupBox()
        Me.tboAuthentication = New System.Windows.Forms.TextBox()
        Me.tboUsername = New System.Windows.Forms.TextBox()
        Me.gboAccount = New System.Windows.Forms.GroupBox()
        Me.btnDetails = New System.Windows.Forms.Button()
        Me.tboAccountTypeFirstAccount = New System.Windows.Forms.TextBox()
        Me.tboSmtpAddressFirstAccount = New System.Windows.Forms.TextBox()
        Me.tboCountAccounts = New System.Windows.Forms.TextBox()
        lblMachineName = New System.Windows.Forms.Label()
        lblAppName = New System.Windows.Forms.Label()
        lblAppDirectory = New System.Windows.Forms.Label()
        lblScreenResolution = New System.Windows.Forms.Label()
        lblAuthentication = New System.Windows.Forms.Label()
        lblUsername = New System.Windows.Forms.Label()
        lblIPAdresse = New System.Windows.Forms.Label()
        lblMacAddress = New System.Windows.Forms.Label()
        lblProcessorID = New System.Windows.Forms.Label()
        lblSmtpAddressFirstAccount = New System.Windows.Forms.Label()
        lblCountAccounts = New System.Windows.Forms.Label()
        lblAccountTypeFirstAccount = New System.Windows.Forms.Label()
        Me.gboBetriebssystem.SuspendLayout()
        Me.gpoAnwendung.SuspendLayout()
        Me.gboOutlook.SuspendLayout()
        Me.gpoPC.SuspendLayout()
        Me.gboUser.SuspendLayout()
        Me.gboAccount.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMachineName
        '
        resources.ApplyResources(lblMachineName, "lblMachineName")
        lblMachineName.Name = "lblMachineName"
        '
        'lblAppName
        '
        resources.ApplyResources(lblAppName, "lblAppName")
        lblAppName.Name = "lblAppName"
        '
        'lblAppDirectory
        '
        resources.ApplyResources(lblAppDirectory, "lblAppDirectory")
        lblAppDirectory.Name = "lblAppDirectory"
        '
        'lblScreenResolution
        '
        resources.ApplyResources(lblScreenResolution, "lblScreenResolution")
        lblScreenResolution.Name = "lblScreenResolution"
        '
        'lblAuthentication
        '
        resources.ApplyResources(lblAuthentication, "lblAuthentication")
        lblAuthentication.Name = "lblAuthentication"
        '
        'lblUsername
        '
        resources.ApplyResources(lblUsername, "lblUsername")
        lblUsername.Name = "lblUsername"
        '
        'lblIPAdresse
        '
        resources.ApplyResources(lblIPAdresse, "lblIPAdresse")
        lblIPAdresse.Name = "lblIPAdresse"
        '
        'lblMacAddress
        '
        resources.ApplyResources(lblMacAddress, "lblMacAddress")
        lblMacAddress.Name = "lblMacAddress"
        '
        'lblProcessorID
        '
        resources.ApplyResources(lblProcessorID, "lblProcessorID")
        lblProcessorID.Name = "lblProcessorID"
        '
        'lblSmtpAddressFirstAccount
        '
        resources.ApplyResources(lblSmtpAddressFirstAccount, "lblSmtpAddressFirstAccount")
        lblSmtpAddressFirstAccount.Name = "lblSmtpAddressFirstAccount"
        '
        'lblCountAccounts
        '
        resources.ApplyResources(lblCountAccounts, "lblCountAccounts")
        lblCountAccounts.Name = "lblCountAccounts"
        '
        'lblAccountTypeFirstAccount
        '
        resources.ApplyResources(lblAccountTypeFirstAccount, "lblAccountTypeFirstAccount")
        lblAccountTypeFirstAccount.Name = "lblAccountTypeFirstAccount"
        '
        'gboBetriebssystem
        '
        Me.gboBetriebssystem.Controls.Add(Me.tboVersion)
        Me.gboBetriebssystem.Controls.Add(Me.lblVersion)
        Me.gboBetriebssystem.Controls.Add(Me.tboWindowsDirectory)
        Me.gboBetriebssystem.Controls.Add(Me.lblWindowsDirectory)
        Me.gboBetriebssystem.Controls.Add(Me.tboBetriebssystem)
        Me.gboBetriebssystem.Controls.Add(Me.lblBetriebssystem)
        Me.gboBetriebssystem.Controls.Add(Me.tboSystemDirectory)
        Me.gboBetriebssystem.Controls.Add(Me.lblSystemDirectory)
        resources.ApplyResources(Me.gboBetriebssystem, "gboBetriebssystem")
        Me.gboBetriebssystem.Name = "gboBetriebssystem"
        Me.gboBetriebssystem.TabStop = False
        '
        'tboVersion
        '
        Me.tboVersion.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboVersion, "tboVersion")
        Me.tboVersion.Name = "tboVersion"
        Me.tboVersion.ReadOnly = True
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        '
        'tboWindowsDirectory
        '
        Me.tboWindowsDirectory.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboWindowsDirectory, "tboWindowsDirectory")
        Me.tboWindowsDirectory.Name = "tboWindowsDirectory"
        Me.tboWindowsDirectory.ReadOnly = True
        '
        'lblWindowsDirectory
        '
        resources.ApplyResources(Me.lblWindowsDirectory, "lblWindowsDirectory")
        Me.lblWindowsDirectory.Name = "lblWindowsDirectory"
        '
        'tboBetriebssystem
        '
        Me.tboBetriebssystem.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboBetriebssystem, "tboBetriebssystem")
        Me.tboBetriebssystem.Name = "tboBetriebssystem"
        Me.tboBetriebssystem.ReadOnly = True
        '
        'lblBetriebssystem
        '
        resources.ApplyResources(Me.lblBetriebssystem, "lblBetriebssystem")
        Me.lblBetriebssystem.Name = "lblBetriebssystem"
        '
        'tboSystemDirectory
        '
        Me.tboSystemDirectory.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboSystemDirectory, "tboSystemDirectory")
        Me.tboSystemDirectory.Name = "tboSystemDirectory"
        Me.tboSystemDirectory.ReadOnly = True
        '
        'lblSystemDirectory
        '
        resources.ApplyResources(Me.lblSystemDirectory, "lblSystemDirectory")
        Me.lblSystemDirectory.Name = "lblSystemDirectory"
        '
        'gpoAnwendung
        '
        Me.gpoAnwendung.Controls.Add(Me.tboAppDirectory)
        Me.gpoAnwendung.Controls.Add(lblAppDirectory)
        Me.gpoAnwendung.Controls.Add(Me.tboAppName)
        Me.gpoAnwendung.Controls.Add(lblAppName)
        resources.ApplyResources(Me.gpoAnwendung, "gpoAnwendung")
        Me.gpoAnwendung.Name = "gpoAnwendung"
        Me.gpoAnwendung.TabStop = False
        '
        'tboAppDirectory
        '
        Me.tboAppDirectory.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboAppDirectory, "tboAppDirectory")
        Me.tboAppDirectory.Name = "tboAppDirectory"
        Me.tboAppDirectory.ReadOnly = True
        '
        'tboAppName
        '
        Me.tboAppName.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboAppName, "tboAppName")
        Me.tboAppName.Name = "tboAppName"
        Me.tboAppName.ReadOnly = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'gboOutlook
        '
        Me.gboOutlook.Controls.Add(Me.tboDefaultStore)
        Me.gboOutlook.Controls.Add(Me.lblDefaultStore)
        Me.gboOutlook.Controls.Add(Me.tboProfile)
        Me.gboOutlook.Controls.Add(Me.lblProfile)
        Me.gboOutlook.Controls.Add(Me.tboExchangeServerName)
        Me.gboOutlook.Controls.Add(Me.lblExchangeServerName)
        Me.gboOutlook.Controls.Add(Me.tboOutlookStatus)
        Me.gboOutlook.Controls.Add(Me.lblStatus)
        Me.gboOutlook.Controls.Add(Me.tboOutlookVersion)
        Me.gboOutlook.Controls.Add(Me.lblOutlookVersion)
        resources.ApplyResources(Me.gboOutlook, "gboOutlook")
        Me.gboOutlook.Name = "gboOutlook"
        Me.gboOutlook.TabStop = False
        '
        'tboDefaultStore
        '
        Me.tboDefaultStore.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboDefaultStore, "tboDefaultStore")
        Me.tboDefaultStore.Name = "tboDefaultStore"
        Me.tboDefaultStore.ReadOnly = True
        '
        'lblDefaultStore
        '
        resources.ApplyResources(Me.lblDefaultStore, "lblDefaultStore")
        Me.lblDefaultStore.Name = "lblDefaultStore"
        '
        'tboProfile
        '
        Me.tboProfile.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboProfile, "tboProfile")
        Me.tboProfile.Name = "tboProfile"
        Me.tboProfile.ReadOnly = True
        '
        'lblProfile
        '
        resources.ApplyResources(Me.lblProfile, "lblProfile")
        Me.lblProfile.Name = "lblProfile"
        '
        'tboExchangeServerName
        '
        Me.tboExchangeServerName.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboExchangeServerName, "tboExchangeServerName")
        Me.tboExchangeServerName.Name = "tboExchangeServerName"
        Me.tboExchangeServerName.ReadOnly = True
        '
        'lblExchangeServerName
        '
        resources.ApplyResources(Me.lblExchangeServerName, "lblExchangeServerName")
        Me.lblExchangeServerName.Name = "lblExchangeServerName"
        '
        'tboOutlookStatus
        '
        Me.tboOutlookStatus.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboOutlookStatus, "tboOutlookStatus")
        Me.tboOutlookStatus.Name = "tboOutlookStatus"
        Me.tboOutlookStatus.ReadOnly = True
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'tboOutlookVersion
        '
        Me.tboOutlookVersion.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboOutlookVersion, "tboOutlookVersion")
        Me.tboOutlookVersion.Name = "tboOutlookVersion"
        Me.tboOutlookVersion.ReadOnly = True
        '
        'lblOutlookVersion
        '
        resources.ApplyResources(Me.lblOutlookVersion, "lblOutlookVersion")
        Me.lblOutlookVersion.Name = "lblOutlookVersion"
        '
        'gpoPC
        '
        Me.gpoPC.Controls.Add(Me.tboProcessorID)
        Me.gpoPC.Controls.Add(lblProcessorID)
        Me.gpoPC.Controls.Add(Me.tboMacAddress)
        Me.gpoPC.Controls.Add(lblMacAddress)
        Me.gpoPC.Controls.Add(Me.tboIPAdresse)
        Me.gpoPC.Controls.Add(lblIPAdresse)
        Me.gpoPC.Controls.Add(Me.tboScreenResolution)
        Me.gpoPC.Controls.Add(lblScreenResolution)
        Me.gpoPC.Controls.Add(Me.tboMachineName)
        Me.gpoPC.Controls.Add(lblMachineName)
        resources.ApplyResources(Me.gpoPC, "gpoPC")
        Me.gpoPC.Name = "gpoPC"
        Me.gpoPC.TabStop = False
        '
        'tboProcessorID
        '
        Me.tboProcessorID.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboProcessorID, "tboProcessorID")
        Me.tboProcessorID.Name = "tboProcessorID"
        Me.tboProcessorID.ReadOnly = True
        '
        'tboMacAddress
        '
        Me.tboMacAddress.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboMacAddress, "tboMacAddress")
        Me.tboMacAddress.Name = "tboMacAddress"
        Me.tboMacAddress.ReadOnly = True
        '
        'tboIPAdresse
        '
        Me.tboIPAdresse.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboIPAdresse, "tboIPAdresse")
        Me.tboIPAdresse.Name = "tboIPAdresse"
        Me.tboIPAdresse.ReadOnly = True
        '
        'tboScreenResolution
        '
        Me.tboScreenResolution.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboScreenResolution, "tboScreenResolution")
        Me.tboScreenResolution.Name = "tboScreenResolution"
        Me.tboScreenResolution.ReadOnly = True
        '
        'tboMachineName
        '
        Me.tboMachineName.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboMachineName, "tboMachineName")
        Me.tboMachineName.Name = "tboMachineName"
        Me.tboMachineName.ReadOnly = True
        '
        'gboUser
        '
        Me.gboUser.Controls.Add(Me.tboAuthentication)
        Me.gboUser.Controls.Add(lblAuthentication)
        Me.gboUser.Controls.Add(Me.tboUsername)
        Me.gboUser.Controls.Add(lblUsername)
        resources.ApplyResources(Me.gboUser, "gboUser")
        Me.gboUser.Name = "gboUser"
        Me.gboUser.TabStop = False
        '
        'tboAuthentication
        '
        Me.tboAuthentication.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboAuthentication, "tboAuthentication")
        Me.tboAuthentication.Name = "tboAuthentication"
        Me.tboAuthentication.ReadOnly = True
        '
        'tboUsername
        '
        Me.tboUsername.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboUsername, "tboUsername")
        Me.tboUsername.Name = "tboUsername"
        Me.tboUsername.ReadOnly = True
        '
        'gboAccount
        '
        Me.gboAccount.Controls.Add(Me.btnDetails)
        Me.gboAccount.Controls.Add(Me.tboAccountTypeFirstAccount)
        Me.gboAccount.Controls.Add(lblAccountTypeFirstAccount)
        Me.gboAccount.Controls.Add(Me.tboSmtpAddressFirstAccount)
        Me.gboAccount.Controls.Add(lblSmtpAddressFirstAccount)
        Me.gboAccount.Controls.Add(Me.tboCountAccounts)
        Me.gboAccount.Controls.Add(lblCountAccounts)
        resources.ApplyResources(Me.gboAccount, "gboAccount")
        Me.gboAccount.Name = "gboAccount"
        Me.gboAccount.TabStop = False
        '
        'btnDetails
        '
        resources.ApplyResources(Me.btnDetails, "btnDetails")
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.UseVisualStyleBackColor = True
        '
        'tboAccountTypeFirstAccount
        '
        Me.tboAccountTypeFirstAccount.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboAccountTypeFirstAccount, "tboAccountTypeFirstAccount")
        Me.tboAccountTypeFirstAccount.Name = "tboAccountTypeFirstAccount"
        Me.tboAccountTypeFirstAccount.ReadOnly = True
        '
        'tboSmtpAddressFirstAccount
        '
        Me.tboSmtpAddressFirstAccount.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboSmtpAddressFirstAccount, "tboSmtpAddressFirstAccount")
        Me.tboSmtpAddressFirstAccount.Name = "tboSmtpAddressFirstAccount"
        Me.tboSmtpAddressFirstAccount.ReadOnly = True
        '
        'tboCountAccounts
        '
        Me.tboCountAccounts.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboCountAccounts, "tboCountAccounts")
        Me.tboCountAccounts.Name = "tboCountAccounts"
        Me.tboCountAccounts.ReadOnly = True
        '
        'frmSysteminfo
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.gboAccount)
        Me.Controls.Add(Me.gboUser)
        Me.Controls.Add(Me.gpoPC)
        Me.Controls.Add(Me.gboOutlook)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gpoAnwendung)
        Me.Controls.Add(Me.gboBetriebssystem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSysteminfo"
        Me.ShowInTaskbar = False
        Me.gboBetriebssystem.ResumeLayout(False)
        Me.gboBetriebssystem.PerformLayout()
        Me.gpoAnwendung.ResumeLayout(False)
        Me.gpoAnwendung.PerformLayout()
        Me.gboOutlook.ResumeLayout(False)
        Me.gboOutlook.PerformLayout()
        Me.gpoPC.ResumeLayout(False)
        Me.gpoPC.PerformLayout()
        Me.gboUser.ResumeLayout(False)
        Me.gboUser.PerformLayout()
        Me.gboAccount.ResumeLayout(False)
        Me.gboAccount.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

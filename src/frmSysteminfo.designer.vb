<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSysteminfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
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
        Dim lblLanguageAddIn As System.Windows.Forms.Label
        Dim lblLanguageOperatingSystem As System.Windows.Forms.Label
        Dim lblFolderDocuments As System.Windows.Forms.Label
        Dim lblSID As System.Windows.Forms.Label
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
        Me.tboOutlookVbaAddIn = New System.Windows.Forms.TextBox()
        Me.lblOutlookVbaAddIn = New System.Windows.Forms.Label()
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
        Me.tboSID = New System.Windows.Forms.TextBox()
        Me.tboFolderDocuments = New System.Windows.Forms.TextBox()
        Me.tboAuthentication = New System.Windows.Forms.TextBox()
        Me.tboUsername = New System.Windows.Forms.TextBox()
        Me.gboAccount = New System.Windows.Forms.GroupBox()
        Me.btnDetails = New System.Windows.Forms.Button()
        Me.tboAccountTypeFirstAccount = New System.Windows.Forms.TextBox()
        Me.tboSmtpAddressFirstAccount = New System.Windows.Forms.TextBox()
        Me.tboCountAccounts = New System.Windows.Forms.TextBox()
        Me.gboLanguage = New System.Windows.Forms.GroupBox()
        Me.tboLanguageAddIn = New System.Windows.Forms.TextBox()
        Me.tboLanguageOperatingSystem = New System.Windows.Forms.TextBox()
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
        lblLanguageAddIn = New System.Windows.Forms.Label()
        lblLanguageOperatingSystem = New System.Windows.Forms.Label()
        lblFolderDocuments = New System.Windows.Forms.Label()
        lblSID = New System.Windows.Forms.Label()
        Me.gboBetriebssystem.SuspendLayout()
        Me.gpoAnwendung.SuspendLayout()
        Me.gboOutlook.SuspendLayout()
        Me.gpoPC.SuspendLayout()
        Me.gboUser.SuspendLayout()
        Me.gboAccount.SuspendLayout()
        Me.gboLanguage.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMachineName
        '
        resources.ApplyResources(lblMachineName, "lblMachineName")
        lblMachineName.ForeColor = System.Drawing.SystemColors.WindowText
        lblMachineName.Name = "lblMachineName"
        '
        'lblAppName
        '
        resources.ApplyResources(lblAppName, "lblAppName")
        lblAppName.ForeColor = System.Drawing.SystemColors.ControlText
        lblAppName.Name = "lblAppName"
        '
        'lblAppDirectory
        '
        resources.ApplyResources(lblAppDirectory, "lblAppDirectory")
        lblAppDirectory.ForeColor = System.Drawing.SystemColors.ControlText
        lblAppDirectory.Name = "lblAppDirectory"
        '
        'lblScreenResolution
        '
        resources.ApplyResources(lblScreenResolution, "lblScreenResolution")
        lblScreenResolution.ForeColor = System.Drawing.SystemColors.WindowText
        lblScreenResolution.Name = "lblScreenResolution"
        '
        'lblAuthentication
        '
        resources.ApplyResources(lblAuthentication, "lblAuthentication")
        lblAuthentication.ForeColor = System.Drawing.SystemColors.ControlText
        lblAuthentication.Name = "lblAuthentication"
        '
        'lblUsername
        '
        resources.ApplyResources(lblUsername, "lblUsername")
        lblUsername.ForeColor = System.Drawing.SystemColors.ControlText
        lblUsername.Name = "lblUsername"
        '
        'lblIPAdresse
        '
        resources.ApplyResources(lblIPAdresse, "lblIPAdresse")
        lblIPAdresse.ForeColor = System.Drawing.SystemColors.WindowText
        lblIPAdresse.Name = "lblIPAdresse"
        '
        'lblMacAddress
        '
        resources.ApplyResources(lblMacAddress, "lblMacAddress")
        lblMacAddress.ForeColor = System.Drawing.SystemColors.WindowText
        lblMacAddress.Name = "lblMacAddress"
        '
        'lblProcessorID
        '
        resources.ApplyResources(lblProcessorID, "lblProcessorID")
        lblProcessorID.ForeColor = System.Drawing.SystemColors.WindowText
        lblProcessorID.Name = "lblProcessorID"
        '
        'lblSmtpAddressFirstAccount
        '
        resources.ApplyResources(lblSmtpAddressFirstAccount, "lblSmtpAddressFirstAccount")
        lblSmtpAddressFirstAccount.ForeColor = System.Drawing.SystemColors.ControlText
        lblSmtpAddressFirstAccount.Name = "lblSmtpAddressFirstAccount"
        '
        'lblCountAccounts
        '
        resources.ApplyResources(lblCountAccounts, "lblCountAccounts")
        lblCountAccounts.ForeColor = System.Drawing.SystemColors.ControlText
        lblCountAccounts.Name = "lblCountAccounts"
        '
        'lblAccountTypeFirstAccount
        '
        resources.ApplyResources(lblAccountTypeFirstAccount, "lblAccountTypeFirstAccount")
        lblAccountTypeFirstAccount.ForeColor = System.Drawing.SystemColors.ControlText
        lblAccountTypeFirstAccount.Name = "lblAccountTypeFirstAccount"
        '
        'lblLanguageAddIn
        '
        resources.ApplyResources(lblLanguageAddIn, "lblLanguageAddIn")
        lblLanguageAddIn.ForeColor = System.Drawing.SystemColors.ControlText
        lblLanguageAddIn.Name = "lblLanguageAddIn"
        '
        'lblLanguageOperatingSystem
        '
        resources.ApplyResources(lblLanguageOperatingSystem, "lblLanguageOperatingSystem")
        lblLanguageOperatingSystem.ForeColor = System.Drawing.SystemColors.ControlText
        lblLanguageOperatingSystem.Name = "lblLanguageOperatingSystem"
        '
        'lblFolderDocuments
        '
        resources.ApplyResources(lblFolderDocuments, "lblFolderDocuments")
        lblFolderDocuments.ForeColor = System.Drawing.SystemColors.ControlText
        lblFolderDocuments.Name = "lblFolderDocuments"
        '
        'lblSID
        '
        resources.ApplyResources(lblSID, "lblSID")
        lblSID.ForeColor = System.Drawing.SystemColors.ControlText
        lblSID.Name = "lblSID"
        '
        'gboBetriebssystem
        '
        resources.ApplyResources(Me.gboBetriebssystem, "gboBetriebssystem")
        Me.gboBetriebssystem.Controls.Add(Me.tboVersion)
        Me.gboBetriebssystem.Controls.Add(Me.lblVersion)
        Me.gboBetriebssystem.Controls.Add(Me.tboWindowsDirectory)
        Me.gboBetriebssystem.Controls.Add(Me.lblWindowsDirectory)
        Me.gboBetriebssystem.Controls.Add(Me.tboBetriebssystem)
        Me.gboBetriebssystem.Controls.Add(Me.lblBetriebssystem)
        Me.gboBetriebssystem.Controls.Add(Me.tboSystemDirectory)
        Me.gboBetriebssystem.Controls.Add(Me.lblSystemDirectory)
        Me.gboBetriebssystem.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboBetriebssystem.Name = "gboBetriebssystem"
        Me.gboBetriebssystem.TabStop = False
        '
        'tboVersion
        '
        resources.ApplyResources(Me.tboVersion, "tboVersion")
        Me.tboVersion.BackColor = System.Drawing.Color.AliceBlue
        Me.tboVersion.Name = "tboVersion"
        Me.tboVersion.ReadOnly = True
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblVersion.Name = "lblVersion"
        '
        'tboWindowsDirectory
        '
        resources.ApplyResources(Me.tboWindowsDirectory, "tboWindowsDirectory")
        Me.tboWindowsDirectory.BackColor = System.Drawing.Color.AliceBlue
        Me.tboWindowsDirectory.Name = "tboWindowsDirectory"
        Me.tboWindowsDirectory.ReadOnly = True
        '
        'lblWindowsDirectory
        '
        resources.ApplyResources(Me.lblWindowsDirectory, "lblWindowsDirectory")
        Me.lblWindowsDirectory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblWindowsDirectory.Name = "lblWindowsDirectory"
        '
        'tboBetriebssystem
        '
        resources.ApplyResources(Me.tboBetriebssystem, "tboBetriebssystem")
        Me.tboBetriebssystem.BackColor = System.Drawing.Color.AliceBlue
        Me.tboBetriebssystem.Name = "tboBetriebssystem"
        Me.tboBetriebssystem.ReadOnly = True
        '
        'lblBetriebssystem
        '
        resources.ApplyResources(Me.lblBetriebssystem, "lblBetriebssystem")
        Me.lblBetriebssystem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblBetriebssystem.Name = "lblBetriebssystem"
        '
        'tboSystemDirectory
        '
        resources.ApplyResources(Me.tboSystemDirectory, "tboSystemDirectory")
        Me.tboSystemDirectory.BackColor = System.Drawing.Color.AliceBlue
        Me.tboSystemDirectory.Name = "tboSystemDirectory"
        Me.tboSystemDirectory.ReadOnly = True
        '
        'lblSystemDirectory
        '
        resources.ApplyResources(Me.lblSystemDirectory, "lblSystemDirectory")
        Me.lblSystemDirectory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSystemDirectory.Name = "lblSystemDirectory"
        '
        'gpoAnwendung
        '
        resources.ApplyResources(Me.gpoAnwendung, "gpoAnwendung")
        Me.gpoAnwendung.Controls.Add(Me.tboAppDirectory)
        Me.gpoAnwendung.Controls.Add(lblAppDirectory)
        Me.gpoAnwendung.Controls.Add(Me.tboAppName)
        Me.gpoAnwendung.Controls.Add(lblAppName)
        Me.gpoAnwendung.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gpoAnwendung.Name = "gpoAnwendung"
        Me.gpoAnwendung.TabStop = False
        '
        'tboAppDirectory
        '
        resources.ApplyResources(Me.tboAppDirectory, "tboAppDirectory")
        Me.tboAppDirectory.BackColor = System.Drawing.Color.AliceBlue
        Me.tboAppDirectory.Name = "tboAppDirectory"
        Me.tboAppDirectory.ReadOnly = True
        '
        'tboAppName
        '
        resources.ApplyResources(Me.tboAppName, "tboAppName")
        Me.tboAppName.BackColor = System.Drawing.Color.AliceBlue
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
        resources.ApplyResources(Me.gboOutlook, "gboOutlook")
        Me.gboOutlook.Controls.Add(Me.tboOutlookVbaAddIn)
        Me.gboOutlook.Controls.Add(Me.lblOutlookVbaAddIn)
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
        Me.gboOutlook.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboOutlook.Name = "gboOutlook"
        Me.gboOutlook.TabStop = False
        '
        'tboOutlookVbaAddIn
        '
        resources.ApplyResources(Me.tboOutlookVbaAddIn, "tboOutlookVbaAddIn")
        Me.tboOutlookVbaAddIn.BackColor = System.Drawing.Color.AliceBlue
        Me.tboOutlookVbaAddIn.Name = "tboOutlookVbaAddIn"
        Me.tboOutlookVbaAddIn.ReadOnly = True
        '
        'lblOutlookVbaAddIn
        '
        resources.ApplyResources(Me.lblOutlookVbaAddIn, "lblOutlookVbaAddIn")
        Me.lblOutlookVbaAddIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutlookVbaAddIn.Name = "lblOutlookVbaAddIn"
        '
        'tboDefaultStore
        '
        resources.ApplyResources(Me.tboDefaultStore, "tboDefaultStore")
        Me.tboDefaultStore.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDefaultStore.Name = "tboDefaultStore"
        Me.tboDefaultStore.ReadOnly = True
        '
        'lblDefaultStore
        '
        resources.ApplyResources(Me.lblDefaultStore, "lblDefaultStore")
        Me.lblDefaultStore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultStore.Name = "lblDefaultStore"
        '
        'tboProfile
        '
        resources.ApplyResources(Me.tboProfile, "tboProfile")
        Me.tboProfile.BackColor = System.Drawing.Color.AliceBlue
        Me.tboProfile.Name = "tboProfile"
        Me.tboProfile.ReadOnly = True
        '
        'lblProfile
        '
        resources.ApplyResources(Me.lblProfile, "lblProfile")
        Me.lblProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProfile.Name = "lblProfile"
        '
        'tboExchangeServerName
        '
        resources.ApplyResources(Me.tboExchangeServerName, "tboExchangeServerName")
        Me.tboExchangeServerName.BackColor = System.Drawing.Color.AliceBlue
        Me.tboExchangeServerName.Name = "tboExchangeServerName"
        Me.tboExchangeServerName.ReadOnly = True
        '
        'lblExchangeServerName
        '
        resources.ApplyResources(Me.lblExchangeServerName, "lblExchangeServerName")
        Me.lblExchangeServerName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExchangeServerName.Name = "lblExchangeServerName"
        '
        'tboOutlookStatus
        '
        resources.ApplyResources(Me.tboOutlookStatus, "tboOutlookStatus")
        Me.tboOutlookStatus.BackColor = System.Drawing.Color.AliceBlue
        Me.tboOutlookStatus.Name = "tboOutlookStatus"
        Me.tboOutlookStatus.ReadOnly = True
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Name = "lblStatus"
        '
        'tboOutlookVersion
        '
        resources.ApplyResources(Me.tboOutlookVersion, "tboOutlookVersion")
        Me.tboOutlookVersion.BackColor = System.Drawing.Color.AliceBlue
        Me.tboOutlookVersion.Name = "tboOutlookVersion"
        Me.tboOutlookVersion.ReadOnly = True
        '
        'lblOutlookVersion
        '
        resources.ApplyResources(Me.lblOutlookVersion, "lblOutlookVersion")
        Me.lblOutlookVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutlookVersion.Name = "lblOutlookVersion"
        '
        'gpoPC
        '
        resources.ApplyResources(Me.gpoPC, "gpoPC")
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
        Me.gpoPC.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gpoPC.Name = "gpoPC"
        Me.gpoPC.TabStop = False
        '
        'tboProcessorID
        '
        resources.ApplyResources(Me.tboProcessorID, "tboProcessorID")
        Me.tboProcessorID.BackColor = System.Drawing.Color.AliceBlue
        Me.tboProcessorID.Name = "tboProcessorID"
        Me.tboProcessorID.ReadOnly = True
        '
        'tboMacAddress
        '
        resources.ApplyResources(Me.tboMacAddress, "tboMacAddress")
        Me.tboMacAddress.BackColor = System.Drawing.Color.AliceBlue
        Me.tboMacAddress.Name = "tboMacAddress"
        Me.tboMacAddress.ReadOnly = True
        '
        'tboIPAdresse
        '
        resources.ApplyResources(Me.tboIPAdresse, "tboIPAdresse")
        Me.tboIPAdresse.BackColor = System.Drawing.Color.AliceBlue
        Me.tboIPAdresse.Name = "tboIPAdresse"
        Me.tboIPAdresse.ReadOnly = True
        '
        'tboScreenResolution
        '
        resources.ApplyResources(Me.tboScreenResolution, "tboScreenResolution")
        Me.tboScreenResolution.BackColor = System.Drawing.Color.AliceBlue
        Me.tboScreenResolution.Name = "tboScreenResolution"
        Me.tboScreenResolution.ReadOnly = True
        '
        'tboMachineName
        '
        resources.ApplyResources(Me.tboMachineName, "tboMachineName")
        Me.tboMachineName.BackColor = System.Drawing.Color.AliceBlue
        Me.tboMachineName.Name = "tboMachineName"
        Me.tboMachineName.ReadOnly = True
        '
        'gboUser
        '
        resources.ApplyResources(Me.gboUser, "gboUser")
        Me.gboUser.Controls.Add(Me.tboSID)
        Me.gboUser.Controls.Add(lblSID)
        Me.gboUser.Controls.Add(Me.tboFolderDocuments)
        Me.gboUser.Controls.Add(lblFolderDocuments)
        Me.gboUser.Controls.Add(Me.tboAuthentication)
        Me.gboUser.Controls.Add(lblAuthentication)
        Me.gboUser.Controls.Add(Me.tboUsername)
        Me.gboUser.Controls.Add(lblUsername)
        Me.gboUser.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboUser.Name = "gboUser"
        Me.gboUser.TabStop = False
        '
        'tboSID
        '
        resources.ApplyResources(Me.tboSID, "tboSID")
        Me.tboSID.BackColor = System.Drawing.Color.AliceBlue
        Me.tboSID.Name = "tboSID"
        Me.tboSID.ReadOnly = True
        '
        'tboFolderDocuments
        '
        resources.ApplyResources(Me.tboFolderDocuments, "tboFolderDocuments")
        Me.tboFolderDocuments.BackColor = System.Drawing.Color.AliceBlue
        Me.tboFolderDocuments.Name = "tboFolderDocuments"
        Me.tboFolderDocuments.ReadOnly = True
        '
        'tboAuthentication
        '
        resources.ApplyResources(Me.tboAuthentication, "tboAuthentication")
        Me.tboAuthentication.BackColor = System.Drawing.Color.AliceBlue
        Me.tboAuthentication.Name = "tboAuthentication"
        Me.tboAuthentication.ReadOnly = True
        '
        'tboUsername
        '
        resources.ApplyResources(Me.tboUsername, "tboUsername")
        Me.tboUsername.BackColor = System.Drawing.Color.AliceBlue
        Me.tboUsername.Name = "tboUsername"
        Me.tboUsername.ReadOnly = True
        '
        'gboAccount
        '
        resources.ApplyResources(Me.gboAccount, "gboAccount")
        Me.gboAccount.Controls.Add(Me.btnDetails)
        Me.gboAccount.Controls.Add(Me.tboAccountTypeFirstAccount)
        Me.gboAccount.Controls.Add(lblAccountTypeFirstAccount)
        Me.gboAccount.Controls.Add(Me.tboSmtpAddressFirstAccount)
        Me.gboAccount.Controls.Add(lblSmtpAddressFirstAccount)
        Me.gboAccount.Controls.Add(Me.tboCountAccounts)
        Me.gboAccount.Controls.Add(lblCountAccounts)
        Me.gboAccount.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboAccount.Name = "gboAccount"
        Me.gboAccount.TabStop = False
        '
        'btnDetails
        '
        resources.ApplyResources(Me.btnDetails, "btnDetails")
        Me.btnDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.UseVisualStyleBackColor = True
        '
        'tboAccountTypeFirstAccount
        '
        resources.ApplyResources(Me.tboAccountTypeFirstAccount, "tboAccountTypeFirstAccount")
        Me.tboAccountTypeFirstAccount.BackColor = System.Drawing.Color.AliceBlue
        Me.tboAccountTypeFirstAccount.Name = "tboAccountTypeFirstAccount"
        Me.tboAccountTypeFirstAccount.ReadOnly = True
        '
        'tboSmtpAddressFirstAccount
        '
        resources.ApplyResources(Me.tboSmtpAddressFirstAccount, "tboSmtpAddressFirstAccount")
        Me.tboSmtpAddressFirstAccount.BackColor = System.Drawing.Color.AliceBlue
        Me.tboSmtpAddressFirstAccount.Name = "tboSmtpAddressFirstAccount"
        Me.tboSmtpAddressFirstAccount.ReadOnly = True
        '
        'tboCountAccounts
        '
        resources.ApplyResources(Me.tboCountAccounts, "tboCountAccounts")
        Me.tboCountAccounts.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCountAccounts.Name = "tboCountAccounts"
        Me.tboCountAccounts.ReadOnly = True
        '
        'gboLanguage
        '
        resources.ApplyResources(Me.gboLanguage, "gboLanguage")
        Me.gboLanguage.Controls.Add(Me.tboLanguageAddIn)
        Me.gboLanguage.Controls.Add(lblLanguageAddIn)
        Me.gboLanguage.Controls.Add(Me.tboLanguageOperatingSystem)
        Me.gboLanguage.Controls.Add(lblLanguageOperatingSystem)
        Me.gboLanguage.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboLanguage.Name = "gboLanguage"
        Me.gboLanguage.TabStop = False
        '
        'tboLanguageAddIn
        '
        resources.ApplyResources(Me.tboLanguageAddIn, "tboLanguageAddIn")
        Me.tboLanguageAddIn.BackColor = System.Drawing.Color.AliceBlue
        Me.tboLanguageAddIn.Name = "tboLanguageAddIn"
        Me.tboLanguageAddIn.ReadOnly = True
        '
        'tboLanguageOperatingSystem
        '
        resources.ApplyResources(Me.tboLanguageOperatingSystem, "tboLanguageOperatingSystem")
        Me.tboLanguageOperatingSystem.BackColor = System.Drawing.Color.AliceBlue
        Me.tboLanguageOperatingSystem.Name = "tboLanguageOperatingSystem"
        Me.tboLanguageOperatingSystem.ReadOnly = True
        '
        'frmSysteminfo
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.gboLanguage)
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
        Me.gboLanguage.ResumeLayout(False)
        Me.gboLanguage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gboBetriebssystem As GroupBox
    Friend WithEvents tboSystemDirectory As TextBox
    Friend WithEvents lblSystemDirectory As Label
    Friend WithEvents gpoAnwendung As GroupBox
    Friend WithEvents btnOK As Button
    Friend WithEvents tboBetriebssystem As TextBox
    Friend WithEvents lblBetriebssystem As Label
    Friend WithEvents tboWindowsDirectory As TextBox
    Friend WithEvents lblWindowsDirectory As Label
    Friend WithEvents tboVersion As TextBox
    Friend WithEvents lblVersion As Label
    Friend WithEvents gboOutlook As GroupBox
    Friend WithEvents tboOutlookVersion As TextBox
    Friend WithEvents lblOutlookVersion As Label
    Friend WithEvents tboOutlookStatus As TextBox
    Friend WithEvents lblStatus As Label
    Friend WithEvents tboExchangeServerName As TextBox
    Friend WithEvents lblExchangeServerName As Label
    Friend WithEvents gpoPC As GroupBox
    Friend WithEvents tboMachineName As TextBox
    Friend WithEvents tboAppName As TextBox
    Friend WithEvents tboAppDirectory As TextBox
    Friend WithEvents tboScreenResolution As TextBox
    Friend WithEvents gboUser As GroupBox
    Friend WithEvents tboAuthentication As TextBox
    Friend WithEvents tboUsername As TextBox
    Friend WithEvents tboIPAdresse As TextBox
    Friend WithEvents tboProfile As TextBox
    Friend WithEvents lblProfile As Label
    Friend WithEvents tboDefaultStore As TextBox
    Friend WithEvents lblDefaultStore As Label
    Friend WithEvents tboProcessorID As TextBox
    Friend WithEvents tboMacAddress As TextBox
    Friend WithEvents gboAccount As GroupBox
    Friend WithEvents tboAccountTypeFirstAccount As TextBox
    Friend WithEvents tboSmtpAddressFirstAccount As TextBox
    Friend WithEvents tboCountAccounts As TextBox
    Friend WithEvents btnDetails As Button
    Friend WithEvents tboOutlookVbaAddIn As TextBox
    Friend WithEvents lblOutlookVbaAddIn As Label
    Friend WithEvents gboLanguage As GroupBox
    Friend WithEvents tboLanguageAddIn As TextBox
    Friend WithEvents tboLanguageOperatingSystem As TextBox
    Friend WithEvents tboFolderDocuments As TextBox
    Friend WithEvents tboSID As TextBox
End Class

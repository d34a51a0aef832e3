<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportContacts
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportContacts))
        Me.gboAuswahl = New System.Windows.Forms.GroupBox()
        Me.rdbSelected = New System.Windows.Forms.RadioButton()
        Me.rdbAll = New System.Windows.Forms.RadioButton()
        Me.gboGreetings = New System.Windows.Forms.GroupBox()
        Me.tboGreetingCommon = New System.Windows.Forms.TextBox()
        Me.lblGreetingCommon = New System.Windows.Forms.Label()
        Me.tboGreetingMale = New System.Windows.Forms.TextBox()
        Me.lblGreetingMale = New System.Windows.Forms.Label()
        Me.tboGreetingFemale = New System.Windows.Forms.TextBox()
        Me.lblGreetingFemale = New System.Windows.Forms.Label()
        Me.gboMessages = New System.Windows.Forms.GroupBox()
        Me.tboMessage = New System.Windows.Forms.TextBox()
        Me.gboContactFolder = New System.Windows.Forms.GroupBox()
        Me.btnBrowseContactFolder = New System.Windows.Forms.Button()
        Me.tboContactFolder = New System.Windows.Forms.TextBox()
        Me.lblContactFolder = New System.Windows.Forms.Label()
        Me.gboGreetingCompletion = New System.Windows.Forms.GroupBox()
        Me.cboPunctuationMark = New System.Windows.Forms.ComboBox()
        Me.lblPunctuationMark = New System.Windows.Forms.Label()
        Me.rdbWithoutCompletion = New System.Windows.Forms.RadioButton()
        Me.rdbWithFirstName = New System.Windows.Forms.RadioButton()
        Me.rdbWithLastName = New System.Windows.Forms.RadioButton()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.ttExportContacts = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnShowGreetings = New System.Windows.Forms.Button()
        Me.sstExportContacts = New System.Windows.Forms.StatusStrip()
        Me.tslCounter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gboAuswahl.SuspendLayout()
        Me.gboGreetings.SuspendLayout()
        Me.gboMessages.SuspendLayout()
        Me.gboContactFolder.SuspendLayout()
        Me.gboGreetingCompletion.SuspendLayout()
        Me.sstExportContacts.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboAuswahl
        '
        Me.gboAuswahl.Controls.Add(Me.rdbSelected)
        Me.gboAuswahl.Controls.Add(Me.rdbAll)
        Me.gboAuswahl.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.gboAuswahl, "gboAuswahl")
        Me.gboAuswahl.Name = "gboAuswahl"
        Me.gboAuswahl.TabStop = False
        '
        'rdbSelected
        '
        resources.ApplyResources(Me.rdbSelected, "rdbSelected")
        Me.rdbSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbSelected.Name = "rdbSelected"
        Me.rdbSelected.UseVisualStyleBackColor = True
        '
        'rdbAll
        '
        resources.ApplyResources(Me.rdbAll, "rdbAll")
        Me.rdbAll.Checked = True
        Me.rdbAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbAll.Name = "rdbAll"
        Me.rdbAll.TabStop = True
        Me.rdbAll.UseVisualStyleBackColor = True
        '
        'gboGreetings
        '
        Me.gboGreetings.Controls.Add(Me.tboGreetingCommon)
        Me.gboGreetings.Controls.Add(Me.lblGreetingCommon)
        Me.gboGreetings.Controls.Add(Me.tboGreetingMale)
        Me.gboGreetings.Controls.Add(Me.lblGreetingMale)
        Me.gboGreetings.Controls.Add(Me.tboGreetingFemale)
        Me.gboGreetings.Controls.Add(Me.lblGreetingFemale)
        Me.gboGreetings.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.gboGreetings, "gboGreetings")
        Me.gboGreetings.Name = "gboGreetings"
        Me.gboGreetings.TabStop = False
        '
        'tboGreetingCommon
        '
        resources.ApplyResources(Me.tboGreetingCommon, "tboGreetingCommon")
        Me.tboGreetingCommon.Name = "tboGreetingCommon"
        '
        'lblGreetingCommon
        '
        resources.ApplyResources(Me.lblGreetingCommon, "lblGreetingCommon")
        Me.lblGreetingCommon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGreetingCommon.Name = "lblGreetingCommon"
        '
        'tboGreetingMale
        '
        resources.ApplyResources(Me.tboGreetingMale, "tboGreetingMale")
        Me.tboGreetingMale.Name = "tboGreetingMale"
        '
        'lblGreetingMale
        '
        resources.ApplyResources(Me.lblGreetingMale, "lblGreetingMale")
        Me.lblGreetingMale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGreetingMale.Name = "lblGreetingMale"
        '
        'tboGreetingFemale
        '
        resources.ApplyResources(Me.tboGreetingFemale, "tboGreetingFemale")
        Me.tboGreetingFemale.Name = "tboGreetingFemale"
        '
        'lblGreetingFemale
        '
        resources.ApplyResources(Me.lblGreetingFemale, "lblGreetingFemale")
        Me.lblGreetingFemale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGreetingFemale.Name = "lblGreetingFemale"
        '
        'gboMessages
        '
        Me.gboMessages.Controls.Add(Me.tboMessage)
        Me.gboMessages.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.gboMessages, "gboMessages")
        Me.gboMessages.Name = "gboMessages"
        Me.gboMessages.TabStop = False
        '
        'tboMessage
        '
        Me.tboMessage.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboMessage, "tboMessage")
        Me.tboMessage.Name = "tboMessage"
        Me.tboMessage.ReadOnly = True
        '
        'gboContactFolder
        '
        Me.gboContactFolder.Controls.Add(Me.btnBrowseContactFolder)
        Me.gboContactFolder.Controls.Add(Me.tboContactFolder)
        Me.gboContactFolder.Controls.Add(Me.lblContactFolder)
        Me.gboContactFolder.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.gboContactFolder, "gboContactFolder")
        Me.gboContactFolder.Name = "gboContactFolder"
        Me.gboContactFolder.TabStop = False
        '
        'btnBrowseContactFolder
        '
        Me.btnBrowseContactFolder.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnBrowseContactFolder, "btnBrowseContactFolder")
        Me.btnBrowseContactFolder.Image = My.Resources.Resources.openfolderHS1
        Me.btnBrowseContactFolder.Name = "btnBrowseContactFolder"
        Me.ttExportContacts.SetToolTip(Me.btnBrowseContactFolder, resources.GetString("btnBrowseContactFolder.ToolTip"))
        Me.btnBrowseContactFolder.UseVisualStyleBackColor = True
        '
        'tboContactFolder
        '
        Me.tboContactFolder.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboContactFolder, "tboContactFolder")
        Me.tboContactFolder.Name = "tboContactFolder"
        Me.tboContactFolder.ReadOnly = True
        '
        'lblContactFolder
        '
        resources.ApplyResources(Me.lblContactFolder, "lblContactFolder")
        Me.lblContactFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactFolder.Name = "lblContactFolder"
        '
        'gboGreetingCompletion
        '
        Me.gboGreetingCompletion.Controls.Add(Me.cboPunctuationMark)
        Me.gboGreetingCompletion.Controls.Add(Me.lblPunctuationMark)
        Me.gboGreetingCompletion.Controls.Add(Me.rdbWithoutCompletion)
        Me.gboGreetingCompletion.Controls.Add(Me.rdbWithFirstName)
        Me.gboGreetingCompletion.Controls.Add(Me.rdbWithLastName)
        Me.gboGreetingCompletion.ForeColor = System.Drawing.SystemColors.HotTrack
        resources.ApplyResources(Me.gboGreetingCompletion, "gboGreetingCompletion")
        Me.gboGreetingCompletion.Name = "gboGreetingCompletion"
        Me.gboGreetingCompletion.TabStop = False
        '
        'cboPunctuationMark
        '
        Me.cboPunctuationMark.FormattingEnabled = True
        resources.ApplyResources(Me.cboPunctuationMark, "cboPunctuationMark")
        Me.cboPunctuationMark.Name = "cboPunctuationMark"
        '
        'lblPunctuationMark
        '
        resources.ApplyResources(Me.lblPunctuationMark, "lblPunctuationMark")
        Me.lblPunctuationMark.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPunctuationMark.Name = "lblPunctuationMark"
        '
        'rdbWithoutCompletion
        '
        resources.ApplyResources(Me.rdbWithoutCompletion, "rdbWithoutCompletion")
        Me.rdbWithoutCompletion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbWithoutCompletion.Name = "rdbWithoutCompletion"
        Me.rdbWithoutCompletion.UseVisualStyleBackColor = True
        '
        'rdbWithFirstName
        '
        resources.ApplyResources(Me.rdbWithFirstName, "rdbWithFirstName")
        Me.rdbWithFirstName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbWithFirstName.Name = "rdbWithFirstName"
        Me.rdbWithFirstName.UseVisualStyleBackColor = True
        '
        'rdbWithLastName
        '
        resources.ApplyResources(Me.rdbWithLastName, "rdbWithLastName")
        Me.rdbWithLastName.Checked = True
        Me.rdbWithLastName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbWithLastName.Name = "rdbWithLastName"
        Me.rdbWithLastName.TabStop = True
        Me.rdbWithLastName.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.ttExportContacts.SetToolTip(Me.btnExport, resources.GetString("btnExport.ToolTip"))
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.ttExportContacts.SetToolTip(Me.btnReset, resources.GetString("btnReset.ToolTip"))
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnShowGreetings
        '
        resources.ApplyResources(Me.btnShowGreetings, "btnShowGreetings")
        Me.btnShowGreetings.Name = "btnShowGreetings"
        Me.ttExportContacts.SetToolTip(Me.btnShowGreetings, resources.GetString("btnShowGreetings.ToolTip"))
        Me.btnShowGreetings.UseVisualStyleBackColor = True
        '
        'sstExportContacts
        '
        Me.sstExportContacts.BackColor = System.Drawing.SystemColors.Control
        Me.sstExportContacts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslCounter})
        resources.ApplyResources(Me.sstExportContacts, "sstExportContacts")
        Me.sstExportContacts.Name = "sstExportContacts"
        '
        'tslCounter
        '
        Me.tslCounter.Name = "tslCounter"
        resources.ApplyResources(Me.tslCounter, "tslCounter")
        '
        'frmExportContacts
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.sstExportContacts)
        Me.Controls.Add(Me.btnShowGreetings)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.gboGreetingCompletion)
        Me.Controls.Add(Me.gboContactFolder)
        Me.Controls.Add(Me.gboMessages)
        Me.Controls.Add(Me.gboGreetings)
        Me.Controls.Add(Me.gboAuswahl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportContacts"
        Me.ttExportContacts.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.gboAuswahl.ResumeLayout(False)
        Me.gboAuswahl.PerformLayout()
        Me.gboGreetings.ResumeLayout(False)
        Me.gboGreetings.PerformLayout()
        Me.gboMessages.ResumeLayout(False)
        Me.gboMessages.PerformLayout()
        Me.gboContactFolder.ResumeLayout(False)
        Me.gboContactFolder.PerformLayout()
        Me.gboGreetingCompletion.ResumeLayout(False)
        Me.gboGreetingCompletion.PerformLayout()
        Me.sstExportContacts.ResumeLayout(False)
        Me.sstExportContacts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gboAuswahl As GroupBox
    Friend WithEvents rdbSelected As RadioButton
    Friend WithEvents rdbAll As RadioButton
    Friend WithEvents gboGreetings As GroupBox
    Friend WithEvents tboGreetingCommon As TextBox
    Friend WithEvents lblGreetingCommon As Label
    Friend WithEvents tboGreetingMale As TextBox
    Friend WithEvents lblGreetingMale As Label
    Friend WithEvents tboGreetingFemale As TextBox
    Friend WithEvents lblGreetingFemale As Label
    Friend WithEvents gboMessages As GroupBox
    Friend WithEvents gboContactFolder As GroupBox
    Friend WithEvents btnBrowseContactFolder As Button
    Friend WithEvents tboContactFolder As TextBox
    Friend WithEvents lblContactFolder As Label
    Friend WithEvents gboGreetingCompletion As GroupBox
    Friend WithEvents rdbWithFirstName As RadioButton
    Friend WithEvents rdbWithLastName As RadioButton
    Friend WithEvents btnExport As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents tboMessage As TextBox
    Friend WithEvents btnReset As Button
    Friend WithEvents cboPunctuationMark As ComboBox
    Friend WithEvents lblPunctuationMark As Label
    Friend WithEvents rdbWithoutCompletion As RadioButton
    Friend WithEvents ttExportContacts As ToolTip
    Friend WithEvents btnShowGreetings As Button
    Friend WithEvents sstExportContacts As StatusStrip
    Friend WithEvents tslCounter As ToolStripStatusLabel
End Class

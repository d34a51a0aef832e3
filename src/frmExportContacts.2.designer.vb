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
        Me.gboAuswahl.SuspendLayout()
        Me.gboGreetings.SuspendLayout()
        Me.gboMessages.SuspendLayout()
        Me.gboContactFolder.SuspendLayout()
        Me.gboGreetingCompletion.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboAuswahl
        '
        resources.ApplyResources(Me.gboAuswahl, "gboAuswahl")
        Me.gboAuswahl.Controls.Add(Me.rdbSelected)
        Me.gboAuswahl.Controls.Add(Me.rdbAll)
        Me.gboAuswahl.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboAuswahl.Name = "gboAuswahl"
        Me.gboAuswahl.TabStop = False
        Me.ttExportContacts.SetToolTip(Me.gboAuswahl, resources.GetString("gboAuswahl.ToolTip"))
        '
        'rdbSelected
        '
        resources.ApplyResources(Me.rdbSelected, "rdbSelected")
        Me.rdbSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbSelected.Name = "rdbSelected"
        Me.ttExportContacts.SetToolTip(Me.rdbSelected, resources.GetString("rdbSelected.ToolTip"))
        Me.rdbSelected.UseVisualStyleBackColor = True
        '
        'rdbAll
        '
        resources.ApplyResources(Me.rdbAll, "rdbAll")
        Me.rdbAll.Checked = True
        Me.rdbAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbAll.Name = "rdbAll"
        Me.rdbAll.TabStop = True
        Me.ttExportContacts.SetToolTip(Me.rdbAll, resources.GetString("rdbAll.ToolTip"))
        Me.rdbAll.UseVisualStyleBackColor = True
        '
        'gboGreetings
        '
        resources.ApplyResources(Me.gboGreetings, "gboGreetings")
        Me.gboGreetings.Controls.Add(Me.tboGreetingCommon)
        Me.gboGreetings.Controls.Add(Me.lblGreetingCommon)
        Me.gboGreetings.Controls.Add(Me.tboGreetingMale)
        Me.gboGreetings.Controls.Add(Me.lblGreetingMale)
        Me.gboGreetings.Controls.Add(Me.tboGreetingFemale)
        Me.gboGreetings.Controls.Add(Me.lblGreetingFemale)
        Me.gboGreetings.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboGreetings.Name = "gboGreetings"
        Me.gboGreetings.TabStop = False
        Me.ttExportContacts.SetToolTip(Me.gboGreetings, resources.GetString("gboGreetings.ToolTip"))
        '
        'tboGreetingCommon
        '
        resources.ApplyResources(Me.tboGreetingCommon, "tboGreetingCommon")
        Me.tboGreetingCommon.Name = "tboGreetingCommon"
        Me.ttExportContacts.SetToolTip(Me.tboGreetingCommon, resources.GetString("tboGreetingCommon.ToolTip"))
        '
        'lblGreetingCommon
        '
        resources.ApplyResources(Me.lblGreetingCommon, "lblGreetingCommon")
        Me.lblGreetingCommon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGreetingCommon.Name = "lblGreetingCommon"
        Me.ttExportContacts.SetToolTip(Me.lblGreetingCommon, resources.GetString("lblGreetingCommon.ToolTip"))
        '
        'tboGreetingMale
        '
        resources.ApplyResources(Me.tboGreetingMale, "tboGreetingMale")
        Me.tboGreetingMale.Name = "tboGreetingMale"
        Me.ttExportContacts.SetToolTip(Me.tboGreetingMale, resources.GetString("tboGreetingMale.ToolTip"))
        '
        'lblGreetingMale
        '
        resources.ApplyResources(Me.lblGreetingMale, "lblGreetingMale")
        Me.lblGreetingMale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGreetingMale.Name = "lblGreetingMale"
        Me.ttExportContacts.SetToolTip(Me.lblGreetingMale, resources.GetString("lblGreetingMale.ToolTip"))
        '
        'tboGreetingFemale
        '
        resources.ApplyResources(Me.tboGreetingFemale, "tboGreetingFemale")
        Me.tboGreetingFemale.Name = "tboGreetingFemale"
        Me.ttExportContacts.SetToolTip(Me.tboGreetingFemale, resources.GetString("tboGreetingFemale.ToolTip"))
        '
        'lblGreetingFemale
        '
        resources.ApplyResources(Me.lblGreetingFemale, "lblGreetingFemale")
        Me.lblGreetingFemale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGreetingFemale.Name = "lblGreetingFemale"
        Me.ttExportContacts.SetToolTip(Me.lblGreetingFemale, resources.GetString("lblGreetingFemale.ToolTip"))
        '
        'gboMessages
        '
        resources.ApplyResources(Me.gboMessages, "gboMessages")
        Me.gboMessages.Controls.Add(Me.tboMessage)
        Me.gboMessages.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboMessages.Name = "gboMessages"
        Me.gboMessages.TabStop = False
        Me.ttExportContacts.SetToolTip(Me.gboMessages, resources.GetString("gboMessages.ToolTip"))
        '
        'tboMessage
        '
        resources.ApplyResources(Me.tboMessage, "tboMessage")
        Me.tboMessage.BackColor = System.Drawing.Color.AliceBlue
        Me.tboMessage.Name = "tboMessage"
        Me.tboMessage.ReadOnly = True
        Me.ttExportContacts.SetToolTip(Me.tboMessage, resources.GetString("tboMessage.ToolTip"))
        '
        'gboContactFolder
        '
        resources.ApplyResources(Me.gboContactFolder, "gboContactFolder")
        Me.gboContactFolder.Controls.Add(Me.btnBrowseContactFolder)
        Me.gboContactFolder.Controls.Add(Me.tboContactFolder)
        Me.gboContactFolder.Controls.Add(Me.lblContactFolder)
        Me.gboContactFolder.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboContactFolder.Name = "gboContactFolder"
        Me.gboContactFolder.TabStop = False
        Me.ttExportContacts.SetToolTip(Me.gboContactFolder, resources.GetString("gboContactFolder.ToolTip"))
        '
        'btnBrowseContactFolder
        '
        resources.ApplyResources(Me.btnBrowseContactFolder, "btnBrowseContactFolder")
        Me.btnBrowseContactFolder.Image = My.Resources.Resources.openfolderHS
        Me.btnBrowseContactFolder.Name = "btnBrowseContactFolder"
        Me.ttExportContacts.SetToolTip(Me.btnBrowseContactFolder, resources.GetString("btnBrowseContactFolder.ToolTip"))
        Me.btnBrowseContactFolder.UseVisualStyleBackColor = True
        '
        'tboContactFolder
        '
        resources.ApplyResources(Me.tboContactFolder, "tboContactFolder")
        Me.tboContactFolder.BackColor = System.Drawing.Color.AliceBlue
        Me.tboContactFolder.Name = "tboContactFolder"
        Me.tboContactFolder.ReadOnly = True
        Me.ttExportContacts.SetToolTip(Me.tboContactFolder, resources.GetString("tboContactFolder.ToolTip"))
        '
        'lblContactFolder
        '
        resources.ApplyResources(Me.lblContactFolder, "lblContactFolder")
        Me.lblContactFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContactFolder.Name = "lblContactFolder"
        Me.ttExportContacts.SetToolTip(Me.lblContactFolder, resources.GetString("lblContactFolder.ToolTip"))
        '
        'gboGreetingCompletion
        '
        resources.ApplyResources(Me.gboGreetingCompletion, "gboGreetingCompletion")
        Me.gboGreetingCompletion.Controls.Add(Me.cboPunctuationMark)
        Me.gboGreetingCompletion.Controls.Add(Me.lblPunctuationMark)
        Me.gboGreetingCompletion.Controls.Add(Me.rdbWithoutCompletion)
        Me.gboGreetingCompletion.Controls.Add(Me.rdbWithFirstName)
        Me.gboGreetingCompletion.Controls.Add(Me.rdbWithLastName)
        Me.gboGreetingCompletion.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboGreetingCompletion.Name = "gboGreetingCompletion"
        Me.gboGreetingCompletion.TabStop = False
        Me.ttExportContacts.SetToolTip(Me.gboGreetingCompletion, resources.GetString("gboGreetingCompletion.ToolTip"))
        '
        'cboPunctuationMark
        '
        resources.ApplyResources(Me.cboPunctuationMark, "cboPunctuationMark")
        Me.cboPunctuationMark.FormattingEnabled = True
        Me.cboPunctuationMark.Name = "cboPunctuationMark"
        Me.ttExportContacts.SetToolTip(Me.cboPunctuationMark, resources.GetString("cboPunctuationMark.ToolTip"))
        '
        'lblPunctuationMark
        '
        resources.ApplyResources(Me.lblPunctuationMark, "lblPunctuationMark")
        Me.lblPunctuationMark.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPunctuationMark.Name = "lblPunctuationMark"
        Me.ttExportContacts.SetToolTip(Me.lblPunctuationMark, resources.GetString("lblPunctuationMark.ToolTip"))
        '
        'rdbWithoutCompletion
        '
        resources.ApplyResources(Me.rdbWithoutCompletion, "rdbWithoutCompletion")
        Me.rdbWithoutCompletion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbWithoutCompletion.Name = "rdbWithoutCompletion"
        Me.ttExportContacts.SetToolTip(Me.rdbWithoutCompletion, resources.GetString("rdbWithoutCompletion.ToolTip"))
        Me.rdbWithoutCompletion.UseVisualStyleBackColor = True
        '
        'rdbWithFirstName
        '
        resources.ApplyResources(Me.rdbWithFirstName, "rdbWithFirstName")
        Me.rdbWithFirstName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbWithFirstName.Name = "rdbWithFirstName"
        Me.ttExportContacts.SetToolTip(Me.rdbWithFirstName, resources.GetString("rdbWithFirstName.ToolTip"))
        Me.rdbWithFirstName.UseVisualStyleBackColor = True
        '
        'rdbWithLastName
        '
        resources.ApplyResources(Me.rdbWithLastName, "rdbWithLastName")
        Me.rdbWithLastName.Checked = True
        Me.rdbWithLastName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rdbWithLastName.Name = "rdbWithLastName"
        Me.rdbWithLastName.TabStop = True
        Me.ttExportContacts.SetToolTip(Me.rdbWithLastName, resources.GetString("rdbWithLastName.ToolTip"))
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
        Me.ttExportContacts.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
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
        'frmExportContacts
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.btnShowGreetings)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.gboGreetingCompletion)
        Me.Controls.Add(Me.gboContactFolder)
        Me.Controls.Add(Me.gboMessages)
        Me.Controls.Add(Me.gboGreetings)
        Me.Controls.Add(Me.gboAuswahl)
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
        Me.ResumeLayout(False)

    End Sub

End Class

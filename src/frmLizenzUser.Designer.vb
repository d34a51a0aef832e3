<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLizenzUser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLizenzUser))
        Me.gboLizenznehmer = New System.Windows.Forms.GroupBox()
        Me.tboOrt = New System.Windows.Forms.TextBox()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.tboLizenznehmer = New System.Windows.Forms.TextBox()
        Me.lblLizenznehmer = New System.Windows.Forms.Label()
        Me.tboVersion = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.tboCode = New System.Windows.Forms.TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ofdLicense = New System.Windows.Forms.OpenFileDialog()
        Me.gboLizenzcode = New System.Windows.Forms.GroupBox()
        Me.tboEdition = New System.Windows.Forms.TextBox()
        Me.lblEdition = New System.Windows.Forms.Label()
        Me.lblDemo = New System.Windows.Forms.Label()
        Me.chkDemo = New System.Windows.Forms.CheckBox()
        Me.lblGueltig = New System.Windows.Forms.Label()
        Me.chkGueltig = New System.Windows.Forms.CheckBox()
        Me.btnOrder = New System.Windows.Forms.Button()
        Me.ttLicense = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnLoadFromFile = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCheck = New System.Windows.Forms.Button()
        Me.gboLizenznehmer.SuspendLayout()
        Me.gboLizenzcode.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboLizenznehmer
        '
        resources.ApplyResources(Me.gboLizenznehmer, "gboLizenznehmer")
        Me.gboLizenznehmer.Controls.Add(Me.tboOrt)
        Me.gboLizenznehmer.Controls.Add(Me.lblOrt)
        Me.gboLizenznehmer.Controls.Add(Me.tboLizenznehmer)
        Me.gboLizenznehmer.Controls.Add(Me.lblLizenznehmer)
        Me.gboLizenznehmer.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboLizenznehmer.Name = "gboLizenznehmer"
        Me.gboLizenznehmer.TabStop = False
        Me.ttLicense.SetToolTip(Me.gboLizenznehmer, resources.GetString("gboLizenznehmer.ToolTip"))
        '
        'tboOrt
        '
        resources.ApplyResources(Me.tboOrt, "tboOrt")
        Me.tboOrt.BackColor = System.Drawing.Color.AliceBlue
        Me.tboOrt.Name = "tboOrt"
        Me.tboOrt.ReadOnly = True
        Me.ttLicense.SetToolTip(Me.tboOrt, resources.GetString("tboOrt.ToolTip"))
        '
        'lblOrt
        '
        resources.ApplyResources(Me.lblOrt, "lblOrt")
        Me.lblOrt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrt.Name = "lblOrt"
        Me.ttLicense.SetToolTip(Me.lblOrt, resources.GetString("lblOrt.ToolTip"))
        '
        'tboLizenznehmer
        '
        resources.ApplyResources(Me.tboLizenznehmer, "tboLizenznehmer")
        Me.tboLizenznehmer.BackColor = System.Drawing.Color.AliceBlue
        Me.tboLizenznehmer.Name = "tboLizenznehmer"
        Me.tboLizenznehmer.ReadOnly = True
        Me.ttLicense.SetToolTip(Me.tboLizenznehmer, resources.GetString("tboLizenznehmer.ToolTip"))
        '
        'lblLizenznehmer
        '
        resources.ApplyResources(Me.lblLizenznehmer, "lblLizenznehmer")
        Me.lblLizenznehmer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLizenznehmer.Name = "lblLizenznehmer"
        Me.ttLicense.SetToolTip(Me.lblLizenznehmer, resources.GetString("lblLizenznehmer.ToolTip"))
        '
        'tboVersion
        '
        resources.ApplyResources(Me.tboVersion, "tboVersion")
        Me.tboVersion.BackColor = System.Drawing.Color.AliceBlue
        Me.tboVersion.Name = "tboVersion"
        Me.tboVersion.ReadOnly = True
        Me.ttLicense.SetToolTip(Me.tboVersion, resources.GetString("tboVersion.ToolTip"))
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Name = "lblVersion"
        Me.ttLicense.SetToolTip(Me.lblVersion, resources.GetString("lblVersion.ToolTip"))
        '
        'tboCode
        '
        resources.ApplyResources(Me.tboCode, "tboCode")
        Me.tboCode.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCode.Name = "tboCode"
        Me.tboCode.ReadOnly = True
        Me.ttLicense.SetToolTip(Me.tboCode, resources.GetString("tboCode.ToolTip"))
        '
        'lblCode
        '
        resources.ApplyResources(Me.lblCode, "lblCode")
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Name = "lblCode"
        Me.ttLicense.SetToolTip(Me.lblCode, resources.GetString("lblCode.ToolTip"))
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.ttLicense.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ofdLicense
        '
        resources.ApplyResources(Me.ofdLicense, "ofdLicense")
        '
        'gboLizenzcode
        '
        resources.ApplyResources(Me.gboLizenzcode, "gboLizenzcode")
        Me.gboLizenzcode.Controls.Add(Me.tboEdition)
        Me.gboLizenzcode.Controls.Add(Me.lblEdition)
        Me.gboLizenzcode.Controls.Add(Me.tboVersion)
        Me.gboLizenzcode.Controls.Add(Me.lblDemo)
        Me.gboLizenzcode.Controls.Add(Me.lblVersion)
        Me.gboLizenzcode.Controls.Add(Me.chkDemo)
        Me.gboLizenzcode.Controls.Add(Me.tboCode)
        Me.gboLizenzcode.Controls.Add(Me.lblCode)
        Me.gboLizenzcode.Controls.Add(Me.lblGueltig)
        Me.gboLizenzcode.Controls.Add(Me.chkGueltig)
        Me.gboLizenzcode.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboLizenzcode.Name = "gboLizenzcode"
        Me.gboLizenzcode.TabStop = False
        Me.ttLicense.SetToolTip(Me.gboLizenzcode, resources.GetString("gboLizenzcode.ToolTip"))
        '
        'tboEdition
        '
        resources.ApplyResources(Me.tboEdition, "tboEdition")
        Me.tboEdition.BackColor = System.Drawing.Color.AliceBlue
        Me.tboEdition.Name = "tboEdition"
        Me.tboEdition.ReadOnly = True
        Me.ttLicense.SetToolTip(Me.tboEdition, resources.GetString("tboEdition.ToolTip"))
        '
        'lblEdition
        '
        resources.ApplyResources(Me.lblEdition, "lblEdition")
        Me.lblEdition.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEdition.Name = "lblEdition"
        Me.ttLicense.SetToolTip(Me.lblEdition, resources.GetString("lblEdition.ToolTip"))
        '
        'lblDemo
        '
        resources.ApplyResources(Me.lblDemo, "lblDemo")
        Me.lblDemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDemo.Name = "lblDemo"
        Me.ttLicense.SetToolTip(Me.lblDemo, resources.GetString("lblDemo.ToolTip"))
        '
        'chkDemo
        '
        resources.ApplyResources(Me.chkDemo, "chkDemo")
        Me.chkDemo.Name = "chkDemo"
        Me.ttLicense.SetToolTip(Me.chkDemo, resources.GetString("chkDemo.ToolTip"))
        Me.chkDemo.UseVisualStyleBackColor = True
        '
        'lblGueltig
        '
        resources.ApplyResources(Me.lblGueltig, "lblGueltig")
        Me.lblGueltig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGueltig.Name = "lblGueltig"
        Me.ttLicense.SetToolTip(Me.lblGueltig, resources.GetString("lblGueltig.ToolTip"))
        '
        'chkGueltig
        '
        resources.ApplyResources(Me.chkGueltig, "chkGueltig")
        Me.chkGueltig.Name = "chkGueltig"
        Me.ttLicense.SetToolTip(Me.chkGueltig, resources.GetString("chkGueltig.ToolTip"))
        Me.chkGueltig.UseVisualStyleBackColor = True
        '
        'btnOrder
        '
        resources.ApplyResources(Me.btnOrder, "btnOrder")
        Me.btnOrder.Name = "btnOrder"
        Me.ttLicense.SetToolTip(Me.btnOrder, resources.GetString("btnOrder.ToolTip"))
        Me.btnOrder.UseVisualStyleBackColor = True
        '
        'btnLoadFromFile
        '
        resources.ApplyResources(Me.btnLoadFromFile, "btnLoadFromFile")
        Me.btnLoadFromFile.Name = "btnLoadFromFile"
        Me.ttLicense.SetToolTip(Me.btnLoadFromFile, resources.GetString("btnLoadFromFile.ToolTip"))
        Me.btnLoadFromFile.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.ttLicense.SetToolTip(Me.btnSave, resources.GetString("btnSave.ToolTip"))
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCheck
        '
        resources.ApplyResources(Me.btnCheck, "btnCheck")
        Me.btnCheck.Name = "btnCheck"
        Me.ttLicense.SetToolTip(Me.btnCheck, resources.GetString("btnCheck.ToolTip"))
        Me.btnCheck.UseVisualStyleBackColor = True
        '
        'frmLizenzUser
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.btnCheck)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnLoadFromFile)
        Me.Controls.Add(Me.btnOrder)
        Me.Controls.Add(Me.gboLizenzcode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gboLizenznehmer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLizenzUser"
        Me.ttLicense.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.gboLizenznehmer.ResumeLayout(False)
        Me.gboLizenznehmer.PerformLayout()
        Me.gboLizenzcode.ResumeLayout(False)
        Me.gboLizenzcode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gboLizenznehmer As System.Windows.Forms.GroupBox
    Friend WithEvents tboLizenznehmer As System.Windows.Forms.TextBox
    Friend WithEvents lblLizenznehmer As System.Windows.Forms.Label
    Friend WithEvents tboOrt As System.Windows.Forms.TextBox
    Friend WithEvents lblOrt As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ofdLicense As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gboLizenzcode As System.Windows.Forms.GroupBox
    Friend WithEvents lblGueltig As Label
    Friend WithEvents chkGueltig As CheckBox
    Friend WithEvents btnOrder As Button
    Friend WithEvents ttLicense As ToolTip
    Friend WithEvents lblDemo As Label
    Friend WithEvents chkDemo As CheckBox
    Friend WithEvents tboCode As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents btnLoadFromFile As Button
    Friend WithEvents tboVersion As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents tboEdition As TextBox
    Friend WithEvents lblEdition As Label
End Class

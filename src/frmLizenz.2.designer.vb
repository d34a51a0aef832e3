<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLizenz
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLizenz))
        Me.gboLizenznehmer = New System.Windows.Forms.GroupBox()
        Me.tboOrt = New System.Windows.Forms.TextBox()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.tboLizenznehmer = New System.Windows.Forms.TextBox()
        Me.lblLizenznehmer = New System.Windows.Forms.Label()
        Me.tboCode = New System.Windows.Forms.TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ofdLicense = New System.Windows.Forms.OpenFileDialog()
        Me.gboLizenzcode = New System.Windows.Forms.GroupBox()
        Me.lblDemo = New System.Windows.Forms.Label()
        Me.chkDemo = New System.Windows.Forms.CheckBox()
        Me.lblGueltig = New System.Windows.Forms.Label()
        Me.chkGueltig = New System.Windows.Forms.CheckBox()
        Me.btnOrder = New System.Windows.Forms.Button()
        Me.ttLicense = New System.Windows.Forms.ToolTip(Me.components)
        Me.tboVersion = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.gboLizenznehmer.SuspendLayout()
        Me.gboLizenzcode.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboLizenznehmer
        '
        Me.gboLizenznehmer.Controls.Add(Me.tboOrt)
        Me.gboLizenznehmer.Controls.Add(Me.lblOrt)
        Me.gboLizenznehmer.Controls.Add(Me.tboLizenznehmer)
        Me.gboLizenznehmer.Controls.Add(Me.lblLizenznehmer)
        resources.ApplyResources(Me.gboLizenznehmer, "gboLizenznehmer")
        Me.gboLizenznehmer.Name = "gboLizenznehmer"
        Me.gboLizenznehmer.TabStop = False
        '
        'tboOrt
        '
        Me.tboOrt.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboOrt, "tboOrt")
        Me.tboOrt.Name = "tboOrt"
        Me.tboOrt.ReadOnly = True
        '
        'lblOrt
        '
        resources.ApplyResources(Me.lblOrt, "lblOrt")
        Me.lblOrt.Name = "lblOrt"
        '
        'tboLizenznehmer
        '
        Me.tboLizenznehmer.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboLizenznehmer, "tboLizenznehmer")
        Me.tboLizenznehmer.Name = "tboLizenznehmer"
        Me.tboLizenznehmer.ReadOnly = True
        '
        'lblLizenznehmer
        '
        resources.ApplyResources(Me.lblLizenznehmer, "lblLizenznehmer")
        Me.lblLizenznehmer.Name = "lblLizenznehmer"
        '
        'tboCode
        '
        Me.tboCode.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.tboCode, "tboCode")
        Me.tboCode.Name = "tboCode"
        Me.tboCode.ReadOnly = True
        '
        'lblCode
        '
        resources.ApplyResources(Me.lblCode, "lblCode")
        Me.lblCode.Name = "lblCode"
        '
        'btnLoad
        '
        resources.ApplyResources(Me.btnLoad, "btnLoad")
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gboLizenzcode
        '
        Me.gboLizenzcode.Controls.Add(Me.tboVersion)
        Me.gboLizenzcode.Controls.Add(Me.lblVersion)
        Me.gboLizenzcode.Controls.Add(Me.lblDemo)
        Me.gboLizenzcode.Controls.Add(Me.chkDemo)
        Me.gboLizenzcode.Controls.Add(Me.lblGueltig)
        Me.gboLizenzcode.Controls.Add(Me.chkGueltig)
        Me.gboLizenzcode.Controls.Add(Me.tboCode)
        Me.gboLizenzcode.Controls.Add(Me.lblCode)
        resources.ApplyResources(Me.gboLizenzcode, "gboLizenzcode")
        Me.gboLizenzcode.Name = "gboLizenzcode"
        Me.gboLizenzcode.TabStop = False
        '
        'lblDemo
        '
        resources.ApplyResources(Me.lblDemo, "lblDemo")
        Me.lblDemo.Name = "lblDemo"
        '
        'chkDemo
        '
        resources.ApplyResources(Me.chkDemo, "chkDemo")
        Me.chkDemo.Name = "chkDemo"
        Me.chkDemo.UseVisualStyleBackColor = True
        '
        'lblGueltig
        '
        resources.ApplyResources(Me.lblGueltig, "lblGueltig")
        Me.lblGueltig.Name = "lblGueltig"
        '
        'chkGueltig
        '
        resources.ApplyResources(Me.chkGueltig, "chkGueltig")
        Me.chkGueltig.Name = "chkGueltig"
        Me.chkGueltig.UseVisualStyleBackColor = True
        '
        'btnOrder
        '
        resources.ApplyResources(Me.btnOrder, "btnOrder")
        Me.btnOrder.Name = "btnOrder"
        Me.ttLicense.SetToolTip(Me.btnOrder, resources.GetString("btnOrder.ToolTip"))
        Me.btnOrder.UseVisualStyleBackColor = True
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
        'frmLizenz
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.btnOrder)
        Me.Controls.Add(Me.gboLizenzcode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.gboLizenznehmer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLizenz"
        Me.gboLizenznehmer.ResumeLayout(False)
        Me.gboLizenznehmer.PerformLayout()
        Me.gboLizenzcode.ResumeLayout(False)
        Me.gboLizenzcode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class

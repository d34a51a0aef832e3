<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderEdition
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderEdition))
        Me.gboEdition = New System.Windows.Forms.GroupBox()
        Me.rdbSerienmalPro = New System.Windows.Forms.RadioButton()
        Me.rdbSerienmail = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.gboNote = New System.Windows.Forms.GroupBox()
        Me.tboNote = New System.Windows.Forms.TextBox()
        Me.gboEdition.SuspendLayout()
        Me.gboNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboEdition
        '
        resources.ApplyResources(Me.gboEdition, "gboEdition")
        Me.gboEdition.Controls.Add(Me.rdbSerienmalPro)
        Me.gboEdition.Controls.Add(Me.rdbSerienmail)
        Me.gboEdition.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboEdition.Name = "gboEdition"
        Me.gboEdition.TabStop = False
        '
        'rdbSerienmalPro
        '
        resources.ApplyResources(Me.rdbSerienmalPro, "rdbSerienmalPro")
        Me.rdbSerienmalPro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.rdbSerienmalPro.Name = "rdbSerienmalPro"
        Me.rdbSerienmalPro.UseVisualStyleBackColor = True
        '
        'rdbSerienmail
        '
        resources.ApplyResources(Me.rdbSerienmail, "rdbSerienmail")
        Me.rdbSerienmail.Checked = True
        Me.rdbSerienmail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.rdbSerienmail.Name = "rdbSerienmail"
        Me.rdbSerienmail.TabStop = True
        Me.rdbSerienmail.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gboNote
        '
        resources.ApplyResources(Me.gboNote, "gboNote")
        Me.gboNote.Controls.Add(Me.tboNote)
        Me.gboNote.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.gboNote.Name = "gboNote"
        Me.gboNote.TabStop = False
        '
        'tboNote
        '
        resources.ApplyResources(Me.tboNote, "tboNote")
        Me.tboNote.BackColor = System.Drawing.Color.AliceBlue
        Me.tboNote.Name = "tboNote"
        Me.tboNote.ReadOnly = True
        '
        'frmOrderEdition
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.gboNote)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gboEdition)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOrderEdition"
        Me.gboEdition.ResumeLayout(False)
        Me.gboEdition.PerformLayout()
        Me.gboNote.ResumeLayout(False)
        Me.gboNote.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gboEdition As System.Windows.Forms.GroupBox
    Friend WithEvents rdbSerienmalPro As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSerienmail As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gboNote As System.Windows.Forms.GroupBox
    Friend WithEvents tboNote As System.Windows.Forms.TextBox
End Class

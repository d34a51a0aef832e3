<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.lblHerausgeber = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pboLogo = New System.Windows.Forms.PictureBox()
        Me.llbHomepage = New System.Windows.Forms.LinkLabel()
        Me.lblHomepage = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.llbEmail = New System.Windows.Forms.LinkLabel()
        Me.lblAdresse = New System.Windows.Forms.Label()
        Me.lblPLZOrt = New System.Windows.Forms.Label()
        Me.lblTelefon = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        CType(Me.pboLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHerausgeber
        '
        resources.ApplyResources(Me.lblHerausgeber, "lblHerausgeber")
        Me.lblHerausgeber.Name = "lblHerausgeber"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pboLogo
        '
        resources.ApplyResources(Me.pboLogo, "pboLogo")
        Me.pboLogo.Image = My.Resources.Resources.IT_Service_logo_rgb_Mail
        Me.pboLogo.Name = "pboLogo"
        Me.pboLogo.TabStop = False
        '
        'llbHomepage
        '
        resources.ApplyResources(Me.llbHomepage, "llbHomepage")
        Me.llbHomepage.Name = "llbHomepage"
        Me.llbHomepage.TabStop = True
        '
        'lblHomepage
        '
        resources.ApplyResources(Me.lblHomepage, "lblHomepage")
        Me.lblHomepage.Name = "lblHomepage"
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        '
        'llbEmail
        '
        resources.ApplyResources(Me.llbEmail, "llbEmail")
        Me.llbEmail.Name = "llbEmail"
        Me.llbEmail.TabStop = True
        '
        'lblAdresse
        '
        resources.ApplyResources(Me.lblAdresse, "lblAdresse")
        Me.lblAdresse.Name = "lblAdresse"
        '
        'lblPLZOrt
        '
        resources.ApplyResources(Me.lblPLZOrt, "lblPLZOrt")
        Me.lblPLZOrt.Name = "lblPLZOrt"
        '
        'lblTelefon
        '
        resources.ApplyResources(Me.lblTelefon, "lblTelefon")
        Me.lblTelefon.Name = "lblTelefon"
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        '
        'frmInfo
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTelefon)
        Me.Controls.Add(Me.lblPLZOrt)
        Me.Controls.Add(Me.lblAdresse)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.llbEmail)
        Me.Controls.Add(Me.lblHomepage)
        Me.Controls.Add(Me.llbHomepage)
        Me.Controls.Add(Me.pboLogo)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblHerausgeber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        CType(Me.pboLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHerausgeber As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents pboLogo As PictureBox
    Friend WithEvents llbHomepage As LinkLabel
    Friend WithEvents lblHomepage As Label
    Friend WithEvents lblEmail As Label
    Friend WithEvents llbEmail As LinkLabel
    Friend WithEvents lblAdresse As Label
    Friend WithEvents lblPLZOrt As Label
    Friend WithEvents lblTelefon As Label
    Friend WithEvents lblVersion As Label
End Class

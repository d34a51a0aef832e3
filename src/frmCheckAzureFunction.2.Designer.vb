<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckAzureFunction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckAzureFunction))
        Me.tboEmailAddress = New System.Windows.Forms.TextBox()
        Me.lblEmailAddress = New System.Windows.Forms.Label()
        Me.tboErgebnis = New System.Windows.Forms.TextBox()
        Me.lblErgebnis = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tboEmailAddress
        '
        resources.ApplyResources(Me.tboEmailAddress, "tboEmailAddress")
        Me.tboEmailAddress.BackColor = System.Drawing.Color.AliceBlue
        Me.tboEmailAddress.Name = "tboEmailAddress"
        Me.tboEmailAddress.ReadOnly = True
        '
        'lblEmailAddress
        '
        resources.ApplyResources(Me.lblEmailAddress, "lblEmailAddress")
        Me.lblEmailAddress.Name = "lblEmailAddress"
        '
        'tboErgebnis
        '
        resources.ApplyResources(Me.tboErgebnis, "tboErgebnis")
        Me.tboErgebnis.BackColor = System.Drawing.Color.AliceBlue
        Me.tboErgebnis.Name = "tboErgebnis"
        Me.tboErgebnis.ReadOnly = True
        '
        'lblErgebnis
        '
        resources.ApplyResources(Me.lblErgebnis, "lblErgebnis")
        Me.lblErgebnis.Name = "lblErgebnis"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmCheckAzureFunction
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tboErgebnis)
        Me.Controls.Add(Me.lblErgebnis)
        Me.Controls.Add(Me.tboEmailAddress)
        Me.Controls.Add(Me.lblEmailAddress)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckAzureFunction"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

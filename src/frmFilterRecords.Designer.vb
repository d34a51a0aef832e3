<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilterRecords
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFilterRecords))
        Me.gboDatasource = New System.Windows.Forms.GroupBox()
        Me.tboCountRecords = New System.Windows.Forms.TextBox()
        Me.lblCountRecords = New System.Windows.Forms.Label()
        Me.tboDatasource = New System.Windows.Forms.TextBox()
        Me.lblDatasource = New System.Windows.Forms.Label()
        Me.tboFilename = New System.Windows.Forms.TextBox()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.gboFilter = New System.Windows.Forms.GroupBox()
        Me.tboTo = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.tboFrom = New System.Windows.Forms.TextBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.gboDatasource.SuspendLayout()
        Me.gboFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'gboDatasource
        '
        resources.ApplyResources(Me.gboDatasource, "gboDatasource")
        Me.gboDatasource.Controls.Add(Me.tboCountRecords)
        Me.gboDatasource.Controls.Add(Me.lblCountRecords)
        Me.gboDatasource.Controls.Add(Me.tboDatasource)
        Me.gboDatasource.Controls.Add(Me.lblDatasource)
        Me.gboDatasource.Controls.Add(Me.tboFilename)
        Me.gboDatasource.Controls.Add(Me.lblFilename)
        Me.gboDatasource.Name = "gboDatasource"
        Me.gboDatasource.TabStop = False
        '
        'tboCountRecords
        '
        resources.ApplyResources(Me.tboCountRecords, "tboCountRecords")
        Me.tboCountRecords.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCountRecords.Name = "tboCountRecords"
        Me.tboCountRecords.ReadOnly = True
        '
        'lblCountRecords
        '
        resources.ApplyResources(Me.lblCountRecords, "lblCountRecords")
        Me.lblCountRecords.Name = "lblCountRecords"
        '
        'tboDatasource
        '
        resources.ApplyResources(Me.tboDatasource, "tboDatasource")
        Me.tboDatasource.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDatasource.Name = "tboDatasource"
        Me.tboDatasource.ReadOnly = True
        '
        'lblDatasource
        '
        resources.ApplyResources(Me.lblDatasource, "lblDatasource")
        Me.lblDatasource.Name = "lblDatasource"
        '
        'tboFilename
        '
        resources.ApplyResources(Me.tboFilename, "tboFilename")
        Me.tboFilename.BackColor = System.Drawing.Color.AliceBlue
        Me.tboFilename.Name = "tboFilename"
        Me.tboFilename.ReadOnly = True
        '
        'lblFilename
        '
        resources.ApplyResources(Me.lblFilename, "lblFilename")
        Me.lblFilename.Name = "lblFilename"
        '
        'gboFilter
        '
        resources.ApplyResources(Me.gboFilter, "gboFilter")
        Me.gboFilter.Controls.Add(Me.tboTo)
        Me.gboFilter.Controls.Add(Me.lblTo)
        Me.gboFilter.Controls.Add(Me.tboFrom)
        Me.gboFilter.Controls.Add(Me.lblFrom)
        Me.gboFilter.Name = "gboFilter"
        Me.gboFilter.TabStop = False
        '
        'tboTo
        '
        resources.ApplyResources(Me.tboTo, "tboTo")
        Me.tboTo.Name = "tboTo"
        '
        'lblTo
        '
        resources.ApplyResources(Me.lblTo, "lblTo")
        Me.lblTo.Name = "lblTo"
        '
        'tboFrom
        '
        resources.ApplyResources(Me.tboFrom, "tboFrom")
        Me.tboFrom.Name = "tboFrom"
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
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
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmFilterRecords
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gboFilter)
        Me.Controls.Add(Me.gboDatasource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFilterRecords"
        Me.gboDatasource.ResumeLayout(False)
        Me.gboDatasource.PerformLayout()
        Me.gboFilter.ResumeLayout(False)
        Me.gboFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gboDatasource As GroupBox
    Friend WithEvents tboCountRecords As TextBox
    Friend WithEvents lblCountRecords As Label
    Friend WithEvents tboDatasource As TextBox
    Friend WithEvents lblDatasource As Label
    Friend WithEvents tboFilename As TextBox
    Friend WithEvents lblFilename As Label
    Friend WithEvents gboFilter As GroupBox
    Friend WithEvents tboTo As TextBox
    Friend WithEvents lblTo As Label
    Friend WithEvents tboFrom As TextBox
    Friend WithEvents lblFrom As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class

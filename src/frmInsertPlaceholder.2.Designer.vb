<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertPlaceholder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertPlaceholder))
        Me.tlb_sample = New System.Windows.Forms.TableLayoutPanel()
        Me.b_3 = New System.Windows.Forms.Button()
        Me.il_sample_32 = New System.Windows.Forms.ImageList(Me.components)
        Me.b_2 = New System.Windows.Forms.Button()
        Me.b_1 = New System.Windows.Forms.Button()
        Me.b_next = New System.Windows.Forms.Button()
        Me.b_previous = New System.Windows.Forms.Button()
        Me.b_cancel = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.p_container = New System.Windows.Forms.Panel()
        Me.p_3 = New System.Windows.Forms.Panel()
        Me.lboColumns = New System.Windows.Forms.ListBox()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.l_3 = New System.Windows.Forms.Label()
        Me.p_2 = New System.Windows.Forms.Panel()
        Me.lblWorksheet = New System.Windows.Forms.Label()
        Me.tc_table = New System.Windows.Forms.TabControl()
        Me.tpWorksheets = New System.Windows.Forms.TabPage()
        Me.lboWorksheets = New System.Windows.Forms.ListBox()
        Me.tpNamedRanges = New System.Windows.Forms.TabPage()
        Me.lboNamedRanges = New System.Windows.Forms.ListBox()
        Me.l_2 = New System.Windows.Forms.Label()
        Me.p_1 = New System.Windows.Forms.Panel()
        Me.btnDeleteRegistryKey = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.tboWorkbook = New System.Windows.Forms.TextBox()
        Me.lblWorkbook = New System.Windows.Forms.Label()
        Me.lblMRU = New System.Windows.Forms.Label()
        Me.lboMRU = New System.Windows.Forms.ListBox()
        Me.cmsMru = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmOpenWorkbook = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeleteFromMru = New System.Windows.Forms.ToolStripMenuItem()
        Me.l_1 = New System.Windows.Forms.Label()
        Me.ofdWorkbook = New System.Windows.Forms.OpenFileDialog()
        Me.ttSerienmail = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlb_sample.SuspendLayout()
        Me.p_container.SuspendLayout()
        Me.p_3.SuspendLayout()
        Me.p_2.SuspendLayout()
        Me.tc_table.SuspendLayout()
        Me.tpWorksheets.SuspendLayout()
        Me.tpNamedRanges.SuspendLayout()
        Me.p_1.SuspendLayout()
        Me.cmsMru.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlb_sample
        '
        resources.ApplyResources(Me.tlb_sample, "tlb_sample")
        Me.tlb_sample.Controls.Add(Me.b_3, 0, 2)
        Me.tlb_sample.Controls.Add(Me.b_2, 0, 1)
        Me.tlb_sample.Controls.Add(Me.b_1, 0, 0)
        Me.tlb_sample.Controls.Add(Me.b_next, 4, 7)
        Me.tlb_sample.Controls.Add(Me.b_previous, 3, 7)
        Me.tlb_sample.Controls.Add(Me.b_cancel, 2, 7)
        Me.tlb_sample.Controls.Add(Me.btnInsert, 5, 7)
        Me.tlb_sample.Controls.Add(Me.p_container, 1, 0)
        Me.tlb_sample.Name = "tlb_sample"
        '
        'b_3
        '
        Me.b_3.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.b_3, "b_3")
        Me.b_3.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_3.ImageList = Me.il_sample_32
        Me.b_3.Name = "b_3"
        Me.b_3.UseVisualStyleBackColor = False
        '
        'il_sample_32
        '
        Me.il_sample_32.ImageStream = CType(resources.GetObject("il_sample_32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_sample_32.TransparentColor = System.Drawing.Color.Transparent
        Me.il_sample_32.Images.SetKeyName(0, "File_Excel.png")
        Me.il_sample_32.Images.SetKeyName(1, "tables.png")
        Me.il_sample_32.Images.SetKeyName(2, "table_column.png")
        Me.il_sample_32.Images.SetKeyName(3, "flag_white__.png")
        Me.il_sample_32.Images.SetKeyName(4, "businesspeople2.png")
        Me.il_sample_32.Images.SetKeyName(5, "mail_forward.png")
        '
        'b_2
        '
        Me.b_2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.b_2, "b_2")
        Me.b_2.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_2.ImageList = Me.il_sample_32
        Me.b_2.Name = "b_2"
        Me.b_2.UseVisualStyleBackColor = False
        '
        'b_1
        '
        Me.b_1.BackColor = System.Drawing.Color.LightBlue
        resources.ApplyResources(Me.b_1, "b_1")
        Me.b_1.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_1.ImageList = Me.il_sample_32
        Me.b_1.Name = "b_1"
        Me.b_1.UseVisualStyleBackColor = False
        '
        'b_next
        '
        resources.ApplyResources(Me.b_next, "b_next")
        Me.b_next.Name = "b_next"
        Me.b_next.UseVisualStyleBackColor = True
        '
        'b_previous
        '
        resources.ApplyResources(Me.b_previous, "b_previous")
        Me.b_previous.Name = "b_previous"
        Me.b_previous.UseVisualStyleBackColor = True
        '
        'b_cancel
        '
        Me.b_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.b_cancel, "b_cancel")
        Me.b_cancel.Name = "b_cancel"
        Me.b_cancel.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.ttSerienmail.SetToolTip(Me.btnInsert, resources.GetString("btnInsert.ToolTip"))
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'p_container
        '
        Me.tlb_sample.SetColumnSpan(Me.p_container, 5)
        Me.p_container.Controls.Add(Me.p_3)
        Me.p_container.Controls.Add(Me.p_2)
        Me.p_container.Controls.Add(Me.p_1)
        resources.ApplyResources(Me.p_container, "p_container")
        Me.p_container.Name = "p_container"
        Me.tlb_sample.SetRowSpan(Me.p_container, 7)
        '
        'p_3
        '
        Me.p_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_3.Controls.Add(Me.lboColumns)
        Me.p_3.Controls.Add(Me.lblColumn)
        Me.p_3.Controls.Add(Me.l_3)
        resources.ApplyResources(Me.p_3, "p_3")
        Me.p_3.Name = "p_3"
        '
        'lboColumns
        '
        resources.ApplyResources(Me.lboColumns, "lboColumns")
        Me.lboColumns.FormattingEnabled = True
        Me.lboColumns.Name = "lboColumns"
        '
        'lblColumn
        '
        resources.ApplyResources(Me.lblColumn, "lblColumn")
        Me.lblColumn.Name = "lblColumn"
        '
        'l_3
        '
        Me.l_3.BackColor = System.Drawing.Color.LightBlue
        resources.ApplyResources(Me.l_3, "l_3")
        Me.l_3.ImageList = Me.il_sample_32
        Me.l_3.Name = "l_3"
        '
        'p_2
        '
        Me.p_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_2.Controls.Add(Me.lblWorksheet)
        Me.p_2.Controls.Add(Me.tc_table)
        Me.p_2.Controls.Add(Me.l_2)
        resources.ApplyResources(Me.p_2, "p_2")
        Me.p_2.Name = "p_2"
        '
        'lblWorksheet
        '
        resources.ApplyResources(Me.lblWorksheet, "lblWorksheet")
        Me.lblWorksheet.Name = "lblWorksheet"
        '
        'tc_table
        '
        resources.ApplyResources(Me.tc_table, "tc_table")
        Me.tc_table.Controls.Add(Me.tpWorksheets)
        Me.tc_table.Controls.Add(Me.tpNamedRanges)
        Me.tc_table.Name = "tc_table"
        Me.tc_table.SelectedIndex = 0
        '
        'tpWorksheets
        '
        Me.tpWorksheets.Controls.Add(Me.lboWorksheets)
        resources.ApplyResources(Me.tpWorksheets, "tpWorksheets")
        Me.tpWorksheets.Name = "tpWorksheets"
        Me.tpWorksheets.UseVisualStyleBackColor = True
        '
        'lboWorksheets
        '
        resources.ApplyResources(Me.lboWorksheets, "lboWorksheets")
        Me.lboWorksheets.FormattingEnabled = True
        Me.lboWorksheets.Items.AddRange(New Object() {resources.GetString("lboWorksheets.Items"), resources.GetString("lboWorksheets.Items1"), resources.GetString("lboWorksheets.Items2")})
        Me.lboWorksheets.Name = "lboWorksheets"
        '
        'tpNamedRanges
        '
        Me.tpNamedRanges.Controls.Add(Me.lboNamedRanges)
        resources.ApplyResources(Me.tpNamedRanges, "tpNamedRanges")
        Me.tpNamedRanges.Name = "tpNamedRanges"
        Me.tpNamedRanges.UseVisualStyleBackColor = True
        '
        'lboNamedRanges
        '
        resources.ApplyResources(Me.lboNamedRanges, "lboNamedRanges")
        Me.lboNamedRanges.FormattingEnabled = True
        Me.lboNamedRanges.Items.AddRange(New Object() {resources.GetString("lboNamedRanges.Items")})
        Me.lboNamedRanges.Name = "lboNamedRanges"
        '
        'l_2
        '
        Me.l_2.BackColor = System.Drawing.Color.LightBlue
        resources.ApplyResources(Me.l_2, "l_2")
        Me.l_2.ImageList = Me.il_sample_32
        Me.l_2.Name = "l_2"
        '
        'p_1
        '
        Me.p_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_1.Controls.Add(Me.btnDeleteRegistryKey)
        Me.p_1.Controls.Add(Me.btnBrowse)
        Me.p_1.Controls.Add(Me.tboWorkbook)
        Me.p_1.Controls.Add(Me.lblWorkbook)
        Me.p_1.Controls.Add(Me.lblMRU)
        Me.p_1.Controls.Add(Me.lboMRU)
        Me.p_1.Controls.Add(Me.l_1)
        resources.ApplyResources(Me.p_1, "p_1")
        Me.p_1.Name = "p_1"
        '
        'btnDeleteRegistryKey
        '
        resources.ApplyResources(Me.btnDeleteRegistryKey, "btnDeleteRegistryKey")
        Me.btnDeleteRegistryKey.Name = "btnDeleteRegistryKey"
        Me.btnDeleteRegistryKey.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.FlatAppearance.BorderSize = 0
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'tboWorkbook
        '
        resources.ApplyResources(Me.tboWorkbook, "tboWorkbook")
        Me.tboWorkbook.Name = "tboWorkbook"
        '
        'lblWorkbook
        '
        resources.ApplyResources(Me.lblWorkbook, "lblWorkbook")
        Me.lblWorkbook.Name = "lblWorkbook"
        '
        'lblMRU
        '
        resources.ApplyResources(Me.lblMRU, "lblMRU")
        Me.lblMRU.Name = "lblMRU"
        '
        'lboMRU
        '
        resources.ApplyResources(Me.lboMRU, "lboMRU")
        Me.lboMRU.ContextMenuStrip = Me.cmsMru
        Me.lboMRU.FormattingEnabled = True
        Me.lboMRU.Name = "lboMRU"
        '
        'cmsMru
        '
        Me.cmsMru.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenWorkbook, Me.tsmDeleteFromMru})
        Me.cmsMru.Name = "cmsMru"
        resources.ApplyResources(Me.cmsMru, "cmsMru")
        '
        'tsmOpenWorkbook
        '
        Me.tsmOpenWorkbook.Name = "tsmOpenWorkbook"
        resources.ApplyResources(Me.tsmOpenWorkbook, "tsmOpenWorkbook")
        '
        'tsmDeleteFromMru
        '
        Me.tsmDeleteFromMru.Name = "tsmDeleteFromMru"
        resources.ApplyResources(Me.tsmDeleteFromMru, "tsmDeleteFromMru")
        '
        'l_1
        '
        Me.l_1.BackColor = System.Drawing.Color.LightBlue
        Me.l_1.Cursor = System.Windows.Forms.Cursors.Arrow
        resources.ApplyResources(Me.l_1, "l_1")
        Me.l_1.ImageList = Me.il_sample_32
        Me.l_1.Name = "l_1"
        '
        'frmInsertPlaceholder
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.tlb_sample)
        Me.KeyPreview = True
        Me.Name = "frmInsertPlaceholder"
        Me.tlb_sample.ResumeLayout(False)
        Me.p_container.ResumeLayout(False)
        Me.p_3.ResumeLayout(False)
        Me.p_2.ResumeLayout(False)
        Me.tc_table.ResumeLayout(False)
        Me.tpWorksheets.ResumeLayout(False)
        Me.tpNamedRanges.ResumeLayout(False)
        Me.p_1.ResumeLayout(False)
        Me.p_1.PerformLayout()
        Me.cmsMru.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

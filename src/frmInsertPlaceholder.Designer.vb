Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInsertPlaceholder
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
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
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
        Me.p_3 = New System.Windows.Forms.Panel()
        Me.lboColumns = New System.Windows.Forms.ListBox()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.l_3 = New System.Windows.Forms.Label()
        Me.ofdWorkbook = New System.Windows.Forms.OpenFileDialog()
        Me.ttSerienmail = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlb_sample.SuspendLayout()
        Me.p_container.SuspendLayout()
        Me.p_2.SuspendLayout()
        Me.tc_table.SuspendLayout()
        Me.tpWorksheets.SuspendLayout()
        Me.tpNamedRanges.SuspendLayout()
        Me.p_1.SuspendLayout()
        Me.cmsMru.SuspendLayout()
        Me.p_3.SuspendLayout()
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
        Me.ttSerienmail.SetToolTip(Me.tlb_sample, resources.GetString("tlb_sample.ToolTip"))
        '
        'b_3
        '
        resources.ApplyResources(Me.b_3, "b_3")
        Me.b_3.BackColor = System.Drawing.Color.White
        Me.b_3.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_3.ImageList = Me.il_sample_32
        Me.b_3.Name = "b_3"
        Me.ttSerienmail.SetToolTip(Me.b_3, resources.GetString("b_3.ToolTip"))
        Me.b_3.UseVisualStyleBackColor = False
        '
        'il_sample_32
        '
        Me.il_sample_32.ImageStream = CType(resources.GetObject("il_sample_32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_sample_32.TransparentColor = System.Drawing.Color.Transparent
        Me.il_sample_32.Images.SetKeyName(0, "folder_excel.png")
        Me.il_sample_32.Images.SetKeyName(1, "tables.png")
        Me.il_sample_32.Images.SetKeyName(2, "table_selection_column.png")
        '
        'b_2
        '
        resources.ApplyResources(Me.b_2, "b_2")
        Me.b_2.BackColor = System.Drawing.Color.White
        Me.b_2.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_2.ImageList = Me.il_sample_32
        Me.b_2.Name = "b_2"
        Me.ttSerienmail.SetToolTip(Me.b_2, resources.GetString("b_2.ToolTip"))
        Me.b_2.UseVisualStyleBackColor = False
        '
        'b_1
        '
        resources.ApplyResources(Me.b_1, "b_1")
        Me.b_1.BackColor = System.Drawing.Color.LightBlue
        Me.b_1.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_1.ImageList = Me.il_sample_32
        Me.b_1.Name = "b_1"
        Me.ttSerienmail.SetToolTip(Me.b_1, resources.GetString("b_1.ToolTip"))
        Me.b_1.UseVisualStyleBackColor = False
        '
        'b_next
        '
        resources.ApplyResources(Me.b_next, "b_next")
        Me.b_next.Name = "b_next"
        Me.ttSerienmail.SetToolTip(Me.b_next, resources.GetString("b_next.ToolTip"))
        Me.b_next.UseVisualStyleBackColor = True
        '
        'b_previous
        '
        resources.ApplyResources(Me.b_previous, "b_previous")
        Me.b_previous.Name = "b_previous"
        Me.ttSerienmail.SetToolTip(Me.b_previous, resources.GetString("b_previous.ToolTip"))
        Me.b_previous.UseVisualStyleBackColor = True
        '
        'b_cancel
        '
        resources.ApplyResources(Me.b_cancel, "b_cancel")
        Me.b_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.b_cancel.Name = "b_cancel"
        Me.ttSerienmail.SetToolTip(Me.b_cancel, resources.GetString("b_cancel.ToolTip"))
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
        resources.ApplyResources(Me.p_container, "p_container")
        Me.tlb_sample.SetColumnSpan(Me.p_container, 5)
        Me.p_container.Controls.Add(Me.p_2)
        Me.p_container.Controls.Add(Me.p_1)
        Me.p_container.Controls.Add(Me.p_3)
        Me.p_container.Name = "p_container"
        Me.tlb_sample.SetRowSpan(Me.p_container, 7)
        Me.ttSerienmail.SetToolTip(Me.p_container, resources.GetString("p_container.ToolTip"))
        '
        'p_2
        '
        resources.ApplyResources(Me.p_2, "p_2")
        Me.p_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_2.Controls.Add(Me.lblWorksheet)
        Me.p_2.Controls.Add(Me.tc_table)
        Me.p_2.Controls.Add(Me.l_2)
        Me.p_2.Name = "p_2"
        Me.ttSerienmail.SetToolTip(Me.p_2, resources.GetString("p_2.ToolTip"))
        '
        'lblWorksheet
        '
        resources.ApplyResources(Me.lblWorksheet, "lblWorksheet")
        Me.lblWorksheet.Name = "lblWorksheet"
        Me.ttSerienmail.SetToolTip(Me.lblWorksheet, resources.GetString("lblWorksheet.ToolTip"))
        '
        'tc_table
        '
        resources.ApplyResources(Me.tc_table, "tc_table")
        Me.tc_table.Controls.Add(Me.tpWorksheets)
        Me.tc_table.Controls.Add(Me.tpNamedRanges)
        Me.tc_table.Name = "tc_table"
        Me.tc_table.SelectedIndex = 0
        Me.ttSerienmail.SetToolTip(Me.tc_table, resources.GetString("tc_table.ToolTip"))
        '
        'tpWorksheets
        '
        resources.ApplyResources(Me.tpWorksheets, "tpWorksheets")
        Me.tpWorksheets.Controls.Add(Me.lboWorksheets)
        Me.tpWorksheets.Name = "tpWorksheets"
        Me.ttSerienmail.SetToolTip(Me.tpWorksheets, resources.GetString("tpWorksheets.ToolTip"))
        Me.tpWorksheets.UseVisualStyleBackColor = True
        '
        'lboWorksheets
        '
        resources.ApplyResources(Me.lboWorksheets, "lboWorksheets")
        Me.lboWorksheets.FormattingEnabled = True
        Me.lboWorksheets.Items.AddRange(New Object() {resources.GetString("lboWorksheets.Items"), resources.GetString("lboWorksheets.Items1"), resources.GetString("lboWorksheets.Items2")})
        Me.lboWorksheets.Name = "lboWorksheets"
        Me.ttSerienmail.SetToolTip(Me.lboWorksheets, resources.GetString("lboWorksheets.ToolTip"))
        '
        'tpNamedRanges
        '
        resources.ApplyResources(Me.tpNamedRanges, "tpNamedRanges")
        Me.tpNamedRanges.Controls.Add(Me.lboNamedRanges)
        Me.tpNamedRanges.Name = "tpNamedRanges"
        Me.ttSerienmail.SetToolTip(Me.tpNamedRanges, resources.GetString("tpNamedRanges.ToolTip"))
        Me.tpNamedRanges.UseVisualStyleBackColor = True
        '
        'lboNamedRanges
        '
        resources.ApplyResources(Me.lboNamedRanges, "lboNamedRanges")
        Me.lboNamedRanges.FormattingEnabled = True
        Me.lboNamedRanges.Items.AddRange(New Object() {resources.GetString("lboNamedRanges.Items")})
        Me.lboNamedRanges.Name = "lboNamedRanges"
        Me.ttSerienmail.SetToolTip(Me.lboNamedRanges, resources.GetString("lboNamedRanges.ToolTip"))
        '
        'l_2
        '
        resources.ApplyResources(Me.l_2, "l_2")
        Me.l_2.BackColor = System.Drawing.Color.LightBlue
        Me.l_2.ImageList = Me.il_sample_32
        Me.l_2.Name = "l_2"
        Me.ttSerienmail.SetToolTip(Me.l_2, resources.GetString("l_2.ToolTip"))
        '
        'p_1
        '
        resources.ApplyResources(Me.p_1, "p_1")
        Me.p_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_1.Controls.Add(Me.btnDeleteRegistryKey)
        Me.p_1.Controls.Add(Me.btnBrowse)
        Me.p_1.Controls.Add(Me.tboWorkbook)
        Me.p_1.Controls.Add(Me.lblWorkbook)
        Me.p_1.Controls.Add(Me.lblMRU)
        Me.p_1.Controls.Add(Me.lboMRU)
        Me.p_1.Controls.Add(Me.l_1)
        Me.p_1.Name = "p_1"
        Me.ttSerienmail.SetToolTip(Me.p_1, resources.GetString("p_1.ToolTip"))
        '
        'btnDeleteRegistryKey
        '
        resources.ApplyResources(Me.btnDeleteRegistryKey, "btnDeleteRegistryKey")
        Me.btnDeleteRegistryKey.Name = "btnDeleteRegistryKey"
        Me.ttSerienmail.SetToolTip(Me.btnDeleteRegistryKey, resources.GetString("btnDeleteRegistryKey.ToolTip"))
        Me.btnDeleteRegistryKey.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.FlatAppearance.BorderSize = 0
        Me.btnBrowse.Image = Global.Serienmail.My.Resources.Resources.folder_out_32
        Me.btnBrowse.Name = "btnBrowse"
        Me.ttSerienmail.SetToolTip(Me.btnBrowse, resources.GetString("btnBrowse.ToolTip"))
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'tboWorkbook
        '
        resources.ApplyResources(Me.tboWorkbook, "tboWorkbook")
        Me.tboWorkbook.Name = "tboWorkbook"
        Me.ttSerienmail.SetToolTip(Me.tboWorkbook, resources.GetString("tboWorkbook.ToolTip"))
        '
        'lblWorkbook
        '
        resources.ApplyResources(Me.lblWorkbook, "lblWorkbook")
        Me.lblWorkbook.Name = "lblWorkbook"
        Me.ttSerienmail.SetToolTip(Me.lblWorkbook, resources.GetString("lblWorkbook.ToolTip"))
        '
        'lblMRU
        '
        resources.ApplyResources(Me.lblMRU, "lblMRU")
        Me.lblMRU.Name = "lblMRU"
        Me.ttSerienmail.SetToolTip(Me.lblMRU, resources.GetString("lblMRU.ToolTip"))
        '
        'lboMRU
        '
        resources.ApplyResources(Me.lboMRU, "lboMRU")
        Me.lboMRU.ContextMenuStrip = Me.cmsMru
        Me.lboMRU.FormattingEnabled = True
        Me.lboMRU.Name = "lboMRU"
        Me.ttSerienmail.SetToolTip(Me.lboMRU, resources.GetString("lboMRU.ToolTip"))
        '
        'cmsMru
        '
        resources.ApplyResources(Me.cmsMru, "cmsMru")
        Me.cmsMru.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenWorkbook, Me.tsmDeleteFromMru})
        Me.cmsMru.Name = "cmsMru"
        Me.ttSerienmail.SetToolTip(Me.cmsMru, resources.GetString("cmsMru.ToolTip"))
        '
        'tsmOpenWorkbook
        '
        resources.ApplyResources(Me.tsmOpenWorkbook, "tsmOpenWorkbook")
        Me.tsmOpenWorkbook.Name = "tsmOpenWorkbook"
        '
        'tsmDeleteFromMru
        '
        resources.ApplyResources(Me.tsmDeleteFromMru, "tsmDeleteFromMru")
        Me.tsmDeleteFromMru.Name = "tsmDeleteFromMru"
        '
        'l_1
        '
        resources.ApplyResources(Me.l_1, "l_1")
        Me.l_1.BackColor = System.Drawing.Color.LightBlue
        Me.l_1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.l_1.ImageList = Me.il_sample_32
        Me.l_1.Name = "l_1"
        Me.ttSerienmail.SetToolTip(Me.l_1, resources.GetString("l_1.ToolTip"))
        '
        'p_3
        '
        resources.ApplyResources(Me.p_3, "p_3")
        Me.p_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_3.Controls.Add(Me.lboColumns)
        Me.p_3.Controls.Add(Me.lblColumn)
        Me.p_3.Controls.Add(Me.l_3)
        Me.p_3.Name = "p_3"
        Me.ttSerienmail.SetToolTip(Me.p_3, resources.GetString("p_3.ToolTip"))
        '
        'lboColumns
        '
        resources.ApplyResources(Me.lboColumns, "lboColumns")
        Me.lboColumns.FormattingEnabled = True
        Me.lboColumns.Name = "lboColumns"
        Me.ttSerienmail.SetToolTip(Me.lboColumns, resources.GetString("lboColumns.ToolTip"))
        '
        'lblColumn
        '
        resources.ApplyResources(Me.lblColumn, "lblColumn")
        Me.lblColumn.Name = "lblColumn"
        Me.ttSerienmail.SetToolTip(Me.lblColumn, resources.GetString("lblColumn.ToolTip"))
        '
        'l_3
        '
        resources.ApplyResources(Me.l_3, "l_3")
        Me.l_3.BackColor = System.Drawing.Color.LightBlue
        Me.l_3.ImageList = Me.il_sample_32
        Me.l_3.Name = "l_3"
        Me.ttSerienmail.SetToolTip(Me.l_3, resources.GetString("l_3.ToolTip"))
        '
        'ofdWorkbook
        '
        resources.ApplyResources(Me.ofdWorkbook, "ofdWorkbook")
        '
        'frmInsertPlaceholder
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.tlb_sample)
        Me.KeyPreview = True
        Me.Name = "frmInsertPlaceholder"
        Me.ttSerienmail.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.tlb_sample.ResumeLayout(False)
        Me.p_container.ResumeLayout(False)
        Me.p_2.ResumeLayout(False)
        Me.tc_table.ResumeLayout(False)
        Me.tpWorksheets.ResumeLayout(False)
        Me.tpNamedRanges.ResumeLayout(False)
        Me.p_1.ResumeLayout(False)
        Me.p_1.PerformLayout()
        Me.cmsMru.ResumeLayout(False)
        Me.p_3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlb_sample As TableLayoutPanel
    Friend WithEvents b_1 As Button
    Friend WithEvents il_sample_32 As ImageList
    Friend WithEvents b_2 As Button
    Friend WithEvents b_3 As Button
    Friend WithEvents p_container As Panel
    Friend WithEvents p_1 As Panel
    Friend WithEvents l_1 As Label
    Friend WithEvents p_3 As Panel
    Friend WithEvents l_3 As Label
    Friend WithEvents p_2 As Panel
    Friend WithEvents l_2 As Label
    Friend WithEvents b_next As Button
    Friend WithEvents b_previous As Button
    Friend WithEvents b_cancel As Button
    Friend WithEvents btnInsert As Button
    Friend WithEvents lboMRU As ListBox
    Friend WithEvents btnBrowse As Button
    Friend WithEvents tboWorkbook As TextBox
    Friend WithEvents lblWorkbook As Label
    Friend WithEvents lblMRU As Label
    Friend WithEvents tc_table As TabControl
    Friend WithEvents tpWorksheets As TabPage
    Friend WithEvents lboWorksheets As ListBox
    Friend WithEvents tpNamedRanges As TabPage
    Friend WithEvents lboNamedRanges As ListBox
    Friend WithEvents lblColumn As Label
    Friend WithEvents lblWorksheet As Label
    Friend WithEvents ofdWorkbook As OpenFileDialog
    Friend WithEvents ttSerienmail As ToolTip
    Friend WithEvents btnDeleteRegistryKey As Button
    Friend WithEvents cmsMru As ContextMenuStrip
    Friend WithEvents tsmOpenWorkbook As ToolStripMenuItem
    Friend WithEvents tsmDeleteFromMru As ToolStripMenuItem
    Friend WithEvents lboColumns As ListBox
End Class

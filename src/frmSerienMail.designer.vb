Partial Class frmSerienmail
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSerienmail))
        Me.tlb_sample = New System.Windows.Forms.TableLayoutPanel()
        Me.b_6 = New System.Windows.Forms.Button()
        Me.il_sample_32 = New System.Windows.Forms.ImageList(Me.components)
        Me.b_5 = New System.Windows.Forms.Button()
        Me.b_4 = New System.Windows.Forms.Button()
        Me.b_3 = New System.Windows.Forms.Button()
        Me.b_2 = New System.Windows.Forms.Button()
        Me.b_1 = New System.Windows.Forms.Button()
        Me.b_next = New System.Windows.Forms.Button()
        Me.b_previous = New System.Windows.Forms.Button()
        Me.b_cancel = New System.Windows.Forms.Button()
        Me.p_container = New System.Windows.Forms.Panel()
        Me.p_3 = New System.Windows.Forms.Panel()
        Me.dgvColumn = New System.Windows.Forms.DataGridView()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.l_3 = New System.Windows.Forms.Label()
        Me.p_6 = New System.Windows.Forms.Panel()
        Me.l_6 = New System.Windows.Forms.Label()
        Me.gboZeitversetzt = New System.Windows.Forms.GroupBox()
        Me.lblZeitversetztMinuten = New System.Windows.Forms.Label()
        Me.nudMinutes = New System.Windows.Forms.NumericUpDown()
        Me.lblZeitversetztRecords = New System.Windows.Forms.Label()
        Me.nudRecords = New System.Windows.Forms.NumericUpDown()
        Me.lblZeitversetztNach = New System.Windows.Forms.Label()
        Me.chkZeitversetzt = New System.Windows.Forms.CheckBox()
        Me.gboHinwiese = New System.Windows.Forms.GroupBox()
        Me.tboHinweise = New System.Windows.Forms.TextBox()
        Me.gboOptions = New System.Windows.Forms.GroupBox()
        Me.chkCloseEmailWindow = New System.Windows.Forms.CheckBox()
        Me.lblCloseEmailWindow = New System.Windows.Forms.Label()
        Me.chkSaveEmailAsDraft = New System.Windows.Forms.CheckBox()
        Me.lblSaveMailAsDraft = New System.Windows.Forms.Label()
        Me.chkBcc = New System.Windows.Forms.CheckBox()
        Me.lblBcc = New System.Windows.Forms.Label()
        Me.chkCc = New System.Windows.Forms.CheckBox()
        Me.lblCc = New System.Windows.Forms.Label()
        Me.chkCopy = New System.Windows.Forms.CheckBox()
        Me.lblCopy = New System.Windows.Forms.Label()
        Me.chkTestrun = New System.Windows.Forms.CheckBox()
        Me.lblTestrun = New System.Windows.Forms.Label()
        Me.gboDatasource = New System.Windows.Forms.GroupBox()
        Me.tboEMailColumn = New System.Windows.Forms.TextBox()
        Me.lblEmailColumn = New System.Windows.Forms.Label()
        Me.tboSelected = New System.Windows.Forms.TextBox()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.tboCountRecords = New System.Windows.Forms.TextBox()
        Me.lblCountRecords = New System.Windows.Forms.Label()
        Me.tboDatasource = New System.Windows.Forms.TextBox()
        Me.lblDatasource = New System.Windows.Forms.Label()
        Me.tboFilename = New System.Windows.Forms.TextBox()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.p_4 = New System.Windows.Forms.Panel()
        Me.tboMaxEmailHeaderProperties = New System.Windows.Forms.TextBox()
        Me.lblMaxEmailHeaderProperties = New System.Windows.Forms.Label()
        Me.tboMaxAttachments = New System.Windows.Forms.TextBox()
        Me.lblMaxAttachments = New System.Windows.Forms.Label()
        Me.dgvPlaceholderText = New System.Windows.Forms.DataGridView()
        Me.lblPlaceholderText = New System.Windows.Forms.Label()
        Me.dgvPlaceholderSubject = New System.Windows.Forms.DataGridView()
        Me.lblPlaceholderSubject = New System.Windows.Forms.Label()
        Me.l_4 = New System.Windows.Forms.Label()
        Me.p_5 = New System.Windows.Forms.Panel()
        Me.btnFilterRecords = New System.Windows.Forms.Button()
        Me.btnExcelFilter = New System.Windows.Forms.Button()
        Me.lblSelection = New System.Windows.Forms.Label()
        Me.cboSelection = New System.Windows.Forms.ComboBox()
        Me.tboDuplicates = New System.Windows.Forms.TextBox()
        Me.lblDuplicates = New System.Windows.Forms.Label()
        Me.btnTestEmail = New System.Windows.Forms.Button()
        Me.tboErrorRecords = New System.Windows.Forms.TextBox()
        Me.lblErrorRecords = New System.Windows.Forms.Label()
        Me.tboSelected2 = New System.Windows.Forms.TextBox()
        Me.lblSelected2 = New System.Windows.Forms.Label()
        Me.tboCountRecords2 = New System.Windows.Forms.TextBox()
        Me.lblCountRecords2 = New System.Windows.Forms.Label()
        Me.btnExcludeAll = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.dgvRecipients = New System.Windows.Forms.DataGridView()
        Me.lblRecipients = New System.Windows.Forms.Label()
        Me.l_5 = New System.Windows.Forms.Label()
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
        Me.b_finish = New System.Windows.Forms.Button()
        Me.ofdWorkbook = New System.Windows.Forms.OpenFileDialog()
        Me.ttSerienmail = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlb_sample.SuspendLayout()
        Me.p_container.SuspendLayout()
        Me.p_3.SuspendLayout()
        CType(Me.dgvColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_6.SuspendLayout()
        Me.gboZeitversetzt.SuspendLayout()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRecords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboHinwiese.SuspendLayout()
        Me.gboOptions.SuspendLayout()
        Me.gboDatasource.SuspendLayout()
        Me.p_4.SuspendLayout()
        CType(Me.dgvPlaceholderText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPlaceholderSubject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_5.SuspendLayout()
        CType(Me.dgvRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tlb_sample.Controls.Add(Me.b_6, 0, 5)
        Me.tlb_sample.Controls.Add(Me.b_5, 0, 4)
        Me.tlb_sample.Controls.Add(Me.b_4, 0, 3)
        Me.tlb_sample.Controls.Add(Me.b_3, 0, 2)
        Me.tlb_sample.Controls.Add(Me.b_2, 0, 1)
        Me.tlb_sample.Controls.Add(Me.b_1, 0, 0)
        Me.tlb_sample.Controls.Add(Me.b_next, 4, 7)
        Me.tlb_sample.Controls.Add(Me.b_previous, 3, 7)
        Me.tlb_sample.Controls.Add(Me.b_cancel, 2, 7)
        Me.tlb_sample.Controls.Add(Me.p_container, 1, 0)
        Me.tlb_sample.Controls.Add(Me.b_finish, 5, 7)
        Me.tlb_sample.Name = "tlb_sample"
        Me.ttSerienmail.SetToolTip(Me.tlb_sample, resources.GetString("tlb_sample.ToolTip"))
        '
        'b_6
        '
        resources.ApplyResources(Me.b_6, "b_6")
        Me.b_6.BackColor = System.Drawing.Color.White
        Me.b_6.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_6.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_6.ImageList = Me.il_sample_32
        Me.b_6.Name = "b_6"
        Me.ttSerienmail.SetToolTip(Me.b_6, resources.GetString("b_6.ToolTip"))
        Me.b_6.UseVisualStyleBackColor = False
        '
        'il_sample_32
        '
        Me.il_sample_32.ImageStream = CType(resources.GetObject("il_sample_32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_sample_32.TransparentColor = System.Drawing.Color.Transparent
        Me.il_sample_32.Images.SetKeyName(0, "folder_excel.png")
        Me.il_sample_32.Images.SetKeyName(1, "tables.png")
        Me.il_sample_32.Images.SetKeyName(2, "table_selection_column.png")
        Me.il_sample_32.Images.SetKeyName(3, "symbol_percent.png")
        Me.il_sample_32.Images.SetKeyName(4, "business_meeting.png")
        Me.il_sample_32.Images.SetKeyName(5, "mail_forward.png")
        '
        'b_5
        '
        resources.ApplyResources(Me.b_5, "b_5")
        Me.b_5.BackColor = System.Drawing.Color.White
        Me.b_5.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_5.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_5.ImageList = Me.il_sample_32
        Me.b_5.Name = "b_5"
        Me.ttSerienmail.SetToolTip(Me.b_5, resources.GetString("b_5.ToolTip"))
        Me.b_5.UseVisualStyleBackColor = False
        '
        'b_4
        '
        resources.ApplyResources(Me.b_4, "b_4")
        Me.b_4.BackColor = System.Drawing.Color.White
        Me.b_4.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.b_4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightBlue
        Me.b_4.ImageList = Me.il_sample_32
        Me.b_4.Name = "b_4"
        Me.ttSerienmail.SetToolTip(Me.b_4, resources.GetString("b_4.ToolTip"))
        Me.b_4.UseVisualStyleBackColor = False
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
        'p_container
        '
        resources.ApplyResources(Me.p_container, "p_container")
        Me.tlb_sample.SetColumnSpan(Me.p_container, 5)
        Me.p_container.Controls.Add(Me.p_6)
        Me.p_container.Controls.Add(Me.p_3)
        Me.p_container.Controls.Add(Me.p_4)
        Me.p_container.Controls.Add(Me.p_5)
        Me.p_container.Controls.Add(Me.p_2)
        Me.p_container.Controls.Add(Me.p_1)
        Me.p_container.Name = "p_container"
        Me.tlb_sample.SetRowSpan(Me.p_container, 7)
        Me.ttSerienmail.SetToolTip(Me.p_container, resources.GetString("p_container.ToolTip"))
        '
        'p_3
        '
        resources.ApplyResources(Me.p_3, "p_3")
        Me.p_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_3.Controls.Add(Me.dgvColumn)
        Me.p_3.Controls.Add(Me.lblColumn)
        Me.p_3.Controls.Add(Me.l_3)
        Me.p_3.Name = "p_3"
        Me.ttSerienmail.SetToolTip(Me.p_3, resources.GetString("p_3.ToolTip"))
        '
        'dgvColumn
        '
        resources.ApplyResources(Me.dgvColumn, "dgvColumn")
        Me.dgvColumn.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvColumn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvColumn.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColumn.MultiSelect = False
        Me.dgvColumn.Name = "dgvColumn"
        Me.ttSerienmail.SetToolTip(Me.dgvColumn, resources.GetString("dgvColumn.ToolTip"))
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
        'p_6
        '
        resources.ApplyResources(Me.p_6, "p_6")
        Me.p_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_6.Controls.Add(Me.l_6)
        Me.p_6.Controls.Add(Me.gboZeitversetzt)
        Me.p_6.Controls.Add(Me.gboHinwiese)
        Me.p_6.Controls.Add(Me.gboOptions)
        Me.p_6.Controls.Add(Me.gboDatasource)
        Me.p_6.Name = "p_6"
        Me.ttSerienmail.SetToolTip(Me.p_6, resources.GetString("p_6.ToolTip"))
        '
        'l_6
        '
        resources.ApplyResources(Me.l_6, "l_6")
        Me.l_6.BackColor = System.Drawing.Color.LightBlue
        Me.l_6.ImageList = Me.il_sample_32
        Me.l_6.Name = "l_6"
        Me.ttSerienmail.SetToolTip(Me.l_6, resources.GetString("l_6.ToolTip"))
        '
        'gboZeitversetzt
        '
        resources.ApplyResources(Me.gboZeitversetzt, "gboZeitversetzt")
        Me.gboZeitversetzt.Controls.Add(Me.lblZeitversetztMinuten)
        Me.gboZeitversetzt.Controls.Add(Me.nudMinutes)
        Me.gboZeitversetzt.Controls.Add(Me.lblZeitversetztRecords)
        Me.gboZeitversetzt.Controls.Add(Me.nudRecords)
        Me.gboZeitversetzt.Controls.Add(Me.lblZeitversetztNach)
        Me.gboZeitversetzt.Controls.Add(Me.chkZeitversetzt)
        Me.gboZeitversetzt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gboZeitversetzt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gboZeitversetzt.Name = "gboZeitversetzt"
        Me.gboZeitversetzt.TabStop = False
        Me.ttSerienmail.SetToolTip(Me.gboZeitversetzt, resources.GetString("gboZeitversetzt.ToolTip"))
        '
        'lblZeitversetztMinuten
        '
        resources.ApplyResources(Me.lblZeitversetztMinuten, "lblZeitversetztMinuten")
        Me.lblZeitversetztMinuten.Name = "lblZeitversetztMinuten"
        Me.ttSerienmail.SetToolTip(Me.lblZeitversetztMinuten, resources.GetString("lblZeitversetztMinuten.ToolTip"))
        '
        'nudMinutes
        '
        resources.ApplyResources(Me.nudMinutes, "nudMinutes")
        Me.nudMinutes.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudMinutes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMinutes.Name = "nudMinutes"
        Me.ttSerienmail.SetToolTip(Me.nudMinutes, resources.GetString("nudMinutes.ToolTip"))
        Me.nudMinutes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblZeitversetztRecords
        '
        resources.ApplyResources(Me.lblZeitversetztRecords, "lblZeitversetztRecords")
        Me.lblZeitversetztRecords.Name = "lblZeitversetztRecords"
        Me.ttSerienmail.SetToolTip(Me.lblZeitversetztRecords, resources.GetString("lblZeitversetztRecords.ToolTip"))
        '
        'nudRecords
        '
        resources.ApplyResources(Me.nudRecords, "nudRecords")
        Me.nudRecords.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudRecords.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRecords.Name = "nudRecords"
        Me.ttSerienmail.SetToolTip(Me.nudRecords, resources.GetString("nudRecords.ToolTip"))
        Me.nudRecords.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblZeitversetztNach
        '
        resources.ApplyResources(Me.lblZeitversetztNach, "lblZeitversetztNach")
        Me.lblZeitversetztNach.Name = "lblZeitversetztNach"
        Me.ttSerienmail.SetToolTip(Me.lblZeitversetztNach, resources.GetString("lblZeitversetztNach.ToolTip"))
        '
        'chkZeitversetzt
        '
        resources.ApplyResources(Me.chkZeitversetzt, "chkZeitversetzt")
        Me.chkZeitversetzt.Name = "chkZeitversetzt"
        Me.ttSerienmail.SetToolTip(Me.chkZeitversetzt, resources.GetString("chkZeitversetzt.ToolTip"))
        Me.chkZeitversetzt.UseVisualStyleBackColor = True
        '
        'gboHinwiese
        '
        resources.ApplyResources(Me.gboHinwiese, "gboHinwiese")
        Me.gboHinwiese.Controls.Add(Me.tboHinweise)
        Me.gboHinwiese.Name = "gboHinwiese"
        Me.gboHinwiese.TabStop = False
        Me.ttSerienmail.SetToolTip(Me.gboHinwiese, resources.GetString("gboHinwiese.ToolTip"))
        '
        'tboHinweise
        '
        resources.ApplyResources(Me.tboHinweise, "tboHinweise")
        Me.tboHinweise.BackColor = System.Drawing.Color.AliceBlue
        Me.tboHinweise.Name = "tboHinweise"
        Me.tboHinweise.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboHinweise, resources.GetString("tboHinweise.ToolTip"))
        '
        'gboOptions
        '
        resources.ApplyResources(Me.gboOptions, "gboOptions")
        Me.gboOptions.Controls.Add(Me.chkCloseEmailWindow)
        Me.gboOptions.Controls.Add(Me.lblCloseEmailWindow)
        Me.gboOptions.Controls.Add(Me.chkSaveEmailAsDraft)
        Me.gboOptions.Controls.Add(Me.lblSaveMailAsDraft)
        Me.gboOptions.Controls.Add(Me.chkBcc)
        Me.gboOptions.Controls.Add(Me.lblBcc)
        Me.gboOptions.Controls.Add(Me.chkCc)
        Me.gboOptions.Controls.Add(Me.lblCc)
        Me.gboOptions.Controls.Add(Me.chkCopy)
        Me.gboOptions.Controls.Add(Me.lblCopy)
        Me.gboOptions.Controls.Add(Me.chkTestrun)
        Me.gboOptions.Controls.Add(Me.lblTestrun)
        Me.gboOptions.Name = "gboOptions"
        Me.gboOptions.TabStop = False
        Me.ttSerienmail.SetToolTip(Me.gboOptions, resources.GetString("gboOptions.ToolTip"))
        '
        'chkCloseEmailWindow
        '
        resources.ApplyResources(Me.chkCloseEmailWindow, "chkCloseEmailWindow")
        Me.chkCloseEmailWindow.Checked = True
        Me.chkCloseEmailWindow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCloseEmailWindow.Name = "chkCloseEmailWindow"
        Me.ttSerienmail.SetToolTip(Me.chkCloseEmailWindow, resources.GetString("chkCloseEmailWindow.ToolTip"))
        Me.chkCloseEmailWindow.UseVisualStyleBackColor = True
        '
        'lblCloseEmailWindow
        '
        resources.ApplyResources(Me.lblCloseEmailWindow, "lblCloseEmailWindow")
        Me.lblCloseEmailWindow.Name = "lblCloseEmailWindow"
        Me.ttSerienmail.SetToolTip(Me.lblCloseEmailWindow, resources.GetString("lblCloseEmailWindow.ToolTip"))
        '
        'chkSaveEmailAsDraft
        '
        resources.ApplyResources(Me.chkSaveEmailAsDraft, "chkSaveEmailAsDraft")
        Me.chkSaveEmailAsDraft.Name = "chkSaveEmailAsDraft"
        Me.ttSerienmail.SetToolTip(Me.chkSaveEmailAsDraft, resources.GetString("chkSaveEmailAsDraft.ToolTip"))
        Me.chkSaveEmailAsDraft.UseVisualStyleBackColor = True
        '
        'lblSaveMailAsDraft
        '
        resources.ApplyResources(Me.lblSaveMailAsDraft, "lblSaveMailAsDraft")
        Me.lblSaveMailAsDraft.Name = "lblSaveMailAsDraft"
        Me.ttSerienmail.SetToolTip(Me.lblSaveMailAsDraft, resources.GetString("lblSaveMailAsDraft.ToolTip"))
        '
        'chkBcc
        '
        resources.ApplyResources(Me.chkBcc, "chkBcc")
        Me.chkBcc.Name = "chkBcc"
        Me.ttSerienmail.SetToolTip(Me.chkBcc, resources.GetString("chkBcc.ToolTip"))
        Me.chkBcc.UseVisualStyleBackColor = True
        '
        'lblBcc
        '
        resources.ApplyResources(Me.lblBcc, "lblBcc")
        Me.lblBcc.Name = "lblBcc"
        Me.ttSerienmail.SetToolTip(Me.lblBcc, resources.GetString("lblBcc.ToolTip"))
        '
        'chkCc
        '
        resources.ApplyResources(Me.chkCc, "chkCc")
        Me.chkCc.Name = "chkCc"
        Me.ttSerienmail.SetToolTip(Me.chkCc, resources.GetString("chkCc.ToolTip"))
        Me.chkCc.UseVisualStyleBackColor = True
        '
        'lblCc
        '
        resources.ApplyResources(Me.lblCc, "lblCc")
        Me.lblCc.Name = "lblCc"
        Me.ttSerienmail.SetToolTip(Me.lblCc, resources.GetString("lblCc.ToolTip"))
        '
        'chkCopy
        '
        resources.ApplyResources(Me.chkCopy, "chkCopy")
        Me.chkCopy.Checked = True
        Me.chkCopy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopy.Name = "chkCopy"
        Me.ttSerienmail.SetToolTip(Me.chkCopy, resources.GetString("chkCopy.ToolTip"))
        Me.chkCopy.UseVisualStyleBackColor = True
        '
        'lblCopy
        '
        resources.ApplyResources(Me.lblCopy, "lblCopy")
        Me.lblCopy.Name = "lblCopy"
        Me.ttSerienmail.SetToolTip(Me.lblCopy, resources.GetString("lblCopy.ToolTip"))
        '
        'chkTestrun
        '
        resources.ApplyResources(Me.chkTestrun, "chkTestrun")
        Me.chkTestrun.Name = "chkTestrun"
        Me.ttSerienmail.SetToolTip(Me.chkTestrun, resources.GetString("chkTestrun.ToolTip"))
        Me.chkTestrun.UseVisualStyleBackColor = True
        '
        'lblTestrun
        '
        resources.ApplyResources(Me.lblTestrun, "lblTestrun")
        Me.lblTestrun.Name = "lblTestrun"
        Me.ttSerienmail.SetToolTip(Me.lblTestrun, resources.GetString("lblTestrun.ToolTip"))
        '
        'gboDatasource
        '
        resources.ApplyResources(Me.gboDatasource, "gboDatasource")
        Me.gboDatasource.Controls.Add(Me.tboEMailColumn)
        Me.gboDatasource.Controls.Add(Me.lblEmailColumn)
        Me.gboDatasource.Controls.Add(Me.tboSelected)
        Me.gboDatasource.Controls.Add(Me.lblSelected)
        Me.gboDatasource.Controls.Add(Me.tboCountRecords)
        Me.gboDatasource.Controls.Add(Me.lblCountRecords)
        Me.gboDatasource.Controls.Add(Me.tboDatasource)
        Me.gboDatasource.Controls.Add(Me.lblDatasource)
        Me.gboDatasource.Controls.Add(Me.tboFilename)
        Me.gboDatasource.Controls.Add(Me.lblFilename)
        Me.gboDatasource.Name = "gboDatasource"
        Me.gboDatasource.TabStop = False
        Me.ttSerienmail.SetToolTip(Me.gboDatasource, resources.GetString("gboDatasource.ToolTip"))
        '
        'tboEMailColumn
        '
        resources.ApplyResources(Me.tboEMailColumn, "tboEMailColumn")
        Me.tboEMailColumn.BackColor = System.Drawing.Color.AliceBlue
        Me.tboEMailColumn.Name = "tboEMailColumn"
        Me.tboEMailColumn.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboEMailColumn, resources.GetString("tboEMailColumn.ToolTip"))
        '
        'lblEmailColumn
        '
        resources.ApplyResources(Me.lblEmailColumn, "lblEmailColumn")
        Me.lblEmailColumn.Name = "lblEmailColumn"
        Me.ttSerienmail.SetToolTip(Me.lblEmailColumn, resources.GetString("lblEmailColumn.ToolTip"))
        '
        'tboSelected
        '
        resources.ApplyResources(Me.tboSelected, "tboSelected")
        Me.tboSelected.BackColor = System.Drawing.Color.AliceBlue
        Me.tboSelected.Name = "tboSelected"
        Me.tboSelected.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboSelected, resources.GetString("tboSelected.ToolTip"))
        '
        'lblSelected
        '
        resources.ApplyResources(Me.lblSelected, "lblSelected")
        Me.lblSelected.Name = "lblSelected"
        Me.ttSerienmail.SetToolTip(Me.lblSelected, resources.GetString("lblSelected.ToolTip"))
        '
        'tboCountRecords
        '
        resources.ApplyResources(Me.tboCountRecords, "tboCountRecords")
        Me.tboCountRecords.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCountRecords.Name = "tboCountRecords"
        Me.tboCountRecords.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboCountRecords, resources.GetString("tboCountRecords.ToolTip"))
        '
        'lblCountRecords
        '
        resources.ApplyResources(Me.lblCountRecords, "lblCountRecords")
        Me.lblCountRecords.Name = "lblCountRecords"
        Me.ttSerienmail.SetToolTip(Me.lblCountRecords, resources.GetString("lblCountRecords.ToolTip"))
        '
        'tboDatasource
        '
        resources.ApplyResources(Me.tboDatasource, "tboDatasource")
        Me.tboDatasource.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDatasource.Name = "tboDatasource"
        Me.tboDatasource.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboDatasource, resources.GetString("tboDatasource.ToolTip"))
        '
        'lblDatasource
        '
        resources.ApplyResources(Me.lblDatasource, "lblDatasource")
        Me.lblDatasource.Name = "lblDatasource"
        Me.ttSerienmail.SetToolTip(Me.lblDatasource, resources.GetString("lblDatasource.ToolTip"))
        '
        'tboFilename
        '
        resources.ApplyResources(Me.tboFilename, "tboFilename")
        Me.tboFilename.BackColor = System.Drawing.Color.AliceBlue
        Me.tboFilename.Name = "tboFilename"
        Me.tboFilename.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboFilename, resources.GetString("tboFilename.ToolTip"))
        '
        'lblFilename
        '
        resources.ApplyResources(Me.lblFilename, "lblFilename")
        Me.lblFilename.Name = "lblFilename"
        Me.ttSerienmail.SetToolTip(Me.lblFilename, resources.GetString("lblFilename.ToolTip"))
        '
        'p_4
        '
        resources.ApplyResources(Me.p_4, "p_4")
        Me.p_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_4.Controls.Add(Me.tboMaxEmailHeaderProperties)
        Me.p_4.Controls.Add(Me.lblMaxEmailHeaderProperties)
        Me.p_4.Controls.Add(Me.tboMaxAttachments)
        Me.p_4.Controls.Add(Me.lblMaxAttachments)
        Me.p_4.Controls.Add(Me.dgvPlaceholderText)
        Me.p_4.Controls.Add(Me.lblPlaceholderText)
        Me.p_4.Controls.Add(Me.dgvPlaceholderSubject)
        Me.p_4.Controls.Add(Me.lblPlaceholderSubject)
        Me.p_4.Controls.Add(Me.l_4)
        Me.p_4.Name = "p_4"
        Me.ttSerienmail.SetToolTip(Me.p_4, resources.GetString("p_4.ToolTip"))
        '
        'tboMaxEmailHeaderProperties
        '
        resources.ApplyResources(Me.tboMaxEmailHeaderProperties, "tboMaxEmailHeaderProperties")
        Me.tboMaxEmailHeaderProperties.BackColor = System.Drawing.Color.AliceBlue
        Me.tboMaxEmailHeaderProperties.Name = "tboMaxEmailHeaderProperties"
        Me.ttSerienmail.SetToolTip(Me.tboMaxEmailHeaderProperties, resources.GetString("tboMaxEmailHeaderProperties.ToolTip"))
        '
        'lblMaxEmailHeaderProperties
        '
        resources.ApplyResources(Me.lblMaxEmailHeaderProperties, "lblMaxEmailHeaderProperties")
        Me.lblMaxEmailHeaderProperties.Name = "lblMaxEmailHeaderProperties"
        Me.ttSerienmail.SetToolTip(Me.lblMaxEmailHeaderProperties, resources.GetString("lblMaxEmailHeaderProperties.ToolTip"))
        '
        'tboMaxAttachments
        '
        resources.ApplyResources(Me.tboMaxAttachments, "tboMaxAttachments")
        Me.tboMaxAttachments.BackColor = System.Drawing.Color.AliceBlue
        Me.tboMaxAttachments.Name = "tboMaxAttachments"
        Me.ttSerienmail.SetToolTip(Me.tboMaxAttachments, resources.GetString("tboMaxAttachments.ToolTip"))
        '
        'lblMaxAttachments
        '
        resources.ApplyResources(Me.lblMaxAttachments, "lblMaxAttachments")
        Me.lblMaxAttachments.Name = "lblMaxAttachments"
        Me.ttSerienmail.SetToolTip(Me.lblMaxAttachments, resources.GetString("lblMaxAttachments.ToolTip"))
        '
        'dgvPlaceholderText
        '
        resources.ApplyResources(Me.dgvPlaceholderText, "dgvPlaceholderText")
        Me.dgvPlaceholderText.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvPlaceholderText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvPlaceholderText.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPlaceholderText.MultiSelect = False
        Me.dgvPlaceholderText.Name = "dgvPlaceholderText"
        Me.ttSerienmail.SetToolTip(Me.dgvPlaceholderText, resources.GetString("dgvPlaceholderText.ToolTip"))
        '
        'lblPlaceholderText
        '
        resources.ApplyResources(Me.lblPlaceholderText, "lblPlaceholderText")
        Me.lblPlaceholderText.Name = "lblPlaceholderText"
        Me.ttSerienmail.SetToolTip(Me.lblPlaceholderText, resources.GetString("lblPlaceholderText.ToolTip"))
        '
        'dgvPlaceholderSubject
        '
        resources.ApplyResources(Me.dgvPlaceholderSubject, "dgvPlaceholderSubject")
        Me.dgvPlaceholderSubject.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvPlaceholderSubject.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvPlaceholderSubject.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPlaceholderSubject.MultiSelect = False
        Me.dgvPlaceholderSubject.Name = "dgvPlaceholderSubject"
        Me.ttSerienmail.SetToolTip(Me.dgvPlaceholderSubject, resources.GetString("dgvPlaceholderSubject.ToolTip"))
        '
        'lblPlaceholderSubject
        '
        resources.ApplyResources(Me.lblPlaceholderSubject, "lblPlaceholderSubject")
        Me.lblPlaceholderSubject.Name = "lblPlaceholderSubject"
        Me.ttSerienmail.SetToolTip(Me.lblPlaceholderSubject, resources.GetString("lblPlaceholderSubject.ToolTip"))
        '
        'l_4
        '
        resources.ApplyResources(Me.l_4, "l_4")
        Me.l_4.BackColor = System.Drawing.Color.LightBlue
        Me.l_4.ImageList = Me.il_sample_32
        Me.l_4.Name = "l_4"
        Me.ttSerienmail.SetToolTip(Me.l_4, resources.GetString("l_4.ToolTip"))
        '
        'p_5
        '
        resources.ApplyResources(Me.p_5, "p_5")
        Me.p_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_5.Controls.Add(Me.btnFilterRecords)
        Me.p_5.Controls.Add(Me.btnExcelFilter)
        Me.p_5.Controls.Add(Me.lblSelection)
        Me.p_5.Controls.Add(Me.cboSelection)
        Me.p_5.Controls.Add(Me.tboDuplicates)
        Me.p_5.Controls.Add(Me.lblDuplicates)
        Me.p_5.Controls.Add(Me.btnTestEmail)
        Me.p_5.Controls.Add(Me.tboErrorRecords)
        Me.p_5.Controls.Add(Me.lblErrorRecords)
        Me.p_5.Controls.Add(Me.tboSelected2)
        Me.p_5.Controls.Add(Me.lblSelected2)
        Me.p_5.Controls.Add(Me.tboCountRecords2)
        Me.p_5.Controls.Add(Me.lblCountRecords2)
        Me.p_5.Controls.Add(Me.btnExcludeAll)
        Me.p_5.Controls.Add(Me.btnSelectAll)
        Me.p_5.Controls.Add(Me.dgvRecipients)
        Me.p_5.Controls.Add(Me.lblRecipients)
        Me.p_5.Controls.Add(Me.l_5)
        Me.p_5.Name = "p_5"
        Me.ttSerienmail.SetToolTip(Me.p_5, resources.GetString("p_5.ToolTip"))
        '
        'btnFilterRecords
        '
        resources.ApplyResources(Me.btnFilterRecords, "btnFilterRecords")
        Me.btnFilterRecords.Name = "btnFilterRecords"
        Me.ttSerienmail.SetToolTip(Me.btnFilterRecords, resources.GetString("btnFilterRecords.ToolTip"))
        Me.btnFilterRecords.UseVisualStyleBackColor = True
        '
        'btnExcelFilter
        '
        resources.ApplyResources(Me.btnExcelFilter, "btnExcelFilter")
        Me.btnExcelFilter.Name = "btnExcelFilter"
        Me.ttSerienmail.SetToolTip(Me.btnExcelFilter, resources.GetString("btnExcelFilter.ToolTip"))
        Me.btnExcelFilter.UseVisualStyleBackColor = True
        '
        'lblSelection
        '
        resources.ApplyResources(Me.lblSelection, "lblSelection")
        Me.lblSelection.Name = "lblSelection"
        Me.ttSerienmail.SetToolTip(Me.lblSelection, resources.GetString("lblSelection.ToolTip"))
        '
        'cboSelection
        '
        resources.ApplyResources(Me.cboSelection, "cboSelection")
        Me.cboSelection.FormattingEnabled = True
        Me.cboSelection.Name = "cboSelection"
        Me.ttSerienmail.SetToolTip(Me.cboSelection, resources.GetString("cboSelection.ToolTip"))
        '
        'tboDuplicates
        '
        resources.ApplyResources(Me.tboDuplicates, "tboDuplicates")
        Me.tboDuplicates.BackColor = System.Drawing.Color.AliceBlue
        Me.tboDuplicates.Name = "tboDuplicates"
        Me.tboDuplicates.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboDuplicates, resources.GetString("tboDuplicates.ToolTip"))
        '
        'lblDuplicates
        '
        resources.ApplyResources(Me.lblDuplicates, "lblDuplicates")
        Me.lblDuplicates.Name = "lblDuplicates"
        Me.ttSerienmail.SetToolTip(Me.lblDuplicates, resources.GetString("lblDuplicates.ToolTip"))
        '
        'btnTestEmail
        '
        resources.ApplyResources(Me.btnTestEmail, "btnTestEmail")
        Me.btnTestEmail.Name = "btnTestEmail"
        Me.ttSerienmail.SetToolTip(Me.btnTestEmail, resources.GetString("btnTestEmail.ToolTip"))
        Me.btnTestEmail.UseVisualStyleBackColor = True
        '
        'tboErrorRecords
        '
        resources.ApplyResources(Me.tboErrorRecords, "tboErrorRecords")
        Me.tboErrorRecords.BackColor = System.Drawing.Color.AliceBlue
        Me.tboErrorRecords.Name = "tboErrorRecords"
        Me.tboErrorRecords.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboErrorRecords, resources.GetString("tboErrorRecords.ToolTip"))
        '
        'lblErrorRecords
        '
        resources.ApplyResources(Me.lblErrorRecords, "lblErrorRecords")
        Me.lblErrorRecords.Name = "lblErrorRecords"
        Me.ttSerienmail.SetToolTip(Me.lblErrorRecords, resources.GetString("lblErrorRecords.ToolTip"))
        '
        'tboSelected2
        '
        resources.ApplyResources(Me.tboSelected2, "tboSelected2")
        Me.tboSelected2.BackColor = System.Drawing.Color.AliceBlue
        Me.tboSelected2.Name = "tboSelected2"
        Me.tboSelected2.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboSelected2, resources.GetString("tboSelected2.ToolTip"))
        '
        'lblSelected2
        '
        resources.ApplyResources(Me.lblSelected2, "lblSelected2")
        Me.lblSelected2.Name = "lblSelected2"
        Me.ttSerienmail.SetToolTip(Me.lblSelected2, resources.GetString("lblSelected2.ToolTip"))
        '
        'tboCountRecords2
        '
        resources.ApplyResources(Me.tboCountRecords2, "tboCountRecords2")
        Me.tboCountRecords2.BackColor = System.Drawing.Color.AliceBlue
        Me.tboCountRecords2.Name = "tboCountRecords2"
        Me.tboCountRecords2.ReadOnly = True
        Me.ttSerienmail.SetToolTip(Me.tboCountRecords2, resources.GetString("tboCountRecords2.ToolTip"))
        '
        'lblCountRecords2
        '
        resources.ApplyResources(Me.lblCountRecords2, "lblCountRecords2")
        Me.lblCountRecords2.Name = "lblCountRecords2"
        Me.ttSerienmail.SetToolTip(Me.lblCountRecords2, resources.GetString("lblCountRecords2.ToolTip"))
        '
        'btnExcludeAll
        '
        resources.ApplyResources(Me.btnExcludeAll, "btnExcludeAll")
        Me.btnExcludeAll.Name = "btnExcludeAll"
        Me.ttSerienmail.SetToolTip(Me.btnExcludeAll, resources.GetString("btnExcludeAll.ToolTip"))
        Me.btnExcludeAll.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.ttSerienmail.SetToolTip(Me.btnSelectAll, resources.GetString("btnSelectAll.ToolTip"))
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'dgvRecipients
        '
        resources.ApplyResources(Me.dgvRecipients, "dgvRecipients")
        Me.dgvRecipients.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvRecipients.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRecipients.Name = "dgvRecipients"
        Me.ttSerienmail.SetToolTip(Me.dgvRecipients, resources.GetString("dgvRecipients.ToolTip"))
        '
        'lblRecipients
        '
        resources.ApplyResources(Me.lblRecipients, "lblRecipients")
        Me.lblRecipients.Name = "lblRecipients"
        Me.ttSerienmail.SetToolTip(Me.lblRecipients, resources.GetString("lblRecipients.ToolTip"))
        '
        'l_5
        '
        resources.ApplyResources(Me.l_5, "l_5")
        Me.l_5.BackColor = System.Drawing.Color.LightBlue
        Me.l_5.ImageList = Me.il_sample_32
        Me.l_5.Name = "l_5"
        Me.ttSerienmail.SetToolTip(Me.l_5, resources.GetString("l_5.ToolTip"))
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
        Me.btnBrowse.Image = My.Resources.Resources.folder_out_32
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
        'b_finish
        '
        resources.ApplyResources(Me.b_finish, "b_finish")
        Me.b_finish.Name = "b_finish"
        Me.ttSerienmail.SetToolTip(Me.b_finish, resources.GetString("b_finish.ToolTip"))
        Me.b_finish.UseVisualStyleBackColor = True
        '
        'ofdWorkbook
        '
        resources.ApplyResources(Me.ofdWorkbook, "ofdWorkbook")
        '
        'frmSerienmail
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.tlb_sample)
        Me.KeyPreview = True
        Me.Name = "frmSerienmail"
        Me.ttSerienmail.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.tlb_sample.ResumeLayout(False)
        Me.p_container.ResumeLayout(False)
        Me.p_3.ResumeLayout(False)
        CType(Me.dgvColumn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_6.ResumeLayout(False)
        Me.gboZeitversetzt.ResumeLayout(False)
        Me.gboZeitversetzt.PerformLayout()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRecords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboHinwiese.ResumeLayout(False)
        Me.gboHinwiese.PerformLayout()
        Me.gboOptions.ResumeLayout(False)
        Me.gboOptions.PerformLayout()
        Me.gboDatasource.ResumeLayout(False)
        Me.gboDatasource.PerformLayout()
        Me.p_4.ResumeLayout(False)
        Me.p_4.PerformLayout()
        CType(Me.dgvPlaceholderText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPlaceholderSubject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_5.ResumeLayout(False)
        Me.p_5.PerformLayout()
        CType(Me.dgvRecipients, System.ComponentModel.ISupportInitialize).EndInit()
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

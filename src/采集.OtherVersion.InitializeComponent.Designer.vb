Partial Class 采集
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("结果列表")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("商品列表")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(采集))
        Me.SetMainSplitContainer(New System.Windows.Forms.SplitContainer())
        Me.SetSiteGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetResultsGrid(New System.Windows.Forms.DataGridView())
        Me.SetSelectColumn(New System.Windows.Forms.DataGridViewCheckBoxColumn())
        Me.SetTitleColumn(New System.Windows.Forms.DataGridViewTextBoxColumn())
        Me.SetPriceColumn(New System.Windows.Forms.DataGridViewTextBoxColumn())
        Me.SetSalesColumn(New System.Windows.Forms.DataGridViewTextBoxColumn())
        Me.SetShopColumn(New System.Windows.Forms.DataGridViewTextBoxColumn())
        Me.SetLinkColumn(New System.Windows.Forms.DataGridViewTextBoxColumn())
        Me.SetStatusColumn(New System.Windows.Forms.DataGridViewTextBoxColumn())
        Me.SetEnabledColumn(New System.Windows.Forms.DataGridViewCheckBoxColumn())
        Me.SetSupportLabel(New System.Windows.Forms.Label())
        Me.SetButtonPanel(New System.Windows.Forms.Panel())
        Me.SetResultGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetHistoryListBox(New System.Windows.Forms.ListBox())
        Me.清除ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.清除RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetClearButton(New System.Windows.Forms.Button())
        Me.SetSortByPriceRadio(New System.Windows.Forms.RadioButton())
        Me.SetSortBySalesRadio(New System.Windows.Forms.RadioButton())
        Me.SetPageLimitUpDown(New System.Windows.Forms.NumericUpDown())
        Me.SetSegmentLabel(New System.Windows.Forms.Label())
        Me.SetExcludeSoldOutCheckBox(New System.Windows.Forms.CheckBox())
        Me.SetResizeSplitter(New System.Windows.Forms.Splitter())
        Me.SetTaskTree(New System.Windows.Forms.TreeView())
        Me.SetOptionsGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetHomeLinkLabel(New System.Windows.Forms.LinkLabel())
        Me.SetSecondarySource(New OptionCheckBox())
        Me.SetTertiarySource(New OptionCheckBox())
        Me.SetThumbnailSource(New OptionCheckBox())
        Me.SetPreviewSource(New OptionCheckBox())
        Me.SetPrimarySource(New OptionCheckBox())
        Me.SetStopButton(New System.Windows.Forms.Button())
        Me.SetBottomPanel(New System.Windows.Forms.Panel())
        Me.SetThreadCountUpDown2(New System.Windows.Forms.NumericUpDown())
        Me.SetDelayUpDown(New System.Windows.Forms.NumericUpDown())
        Me.SetStatusLabel2(New System.Windows.Forms.Label())
        Me.SetCornerLabel(New System.Windows.Forms.Label())
        Me.SetThreadCountUpDown(New System.Windows.Forms.NumericUpDown())
        Me.SetThreadLabel(New System.Windows.Forms.Label())
        Me.SetDetailLabel(New System.Windows.Forms.Label())
        Me.SetTaskFilterTextBox(New System.Windows.Forms.TextBox())
        Me.SetTaskLabel(New System.Windows.Forms.Label())
        Me.SetMainToolStrip(New System.Windows.Forms.ToolStrip())
        Me.SetExportSplitButton(New System.Windows.Forms.ToolStripSplitButton())
        Me.SetFileMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetViewMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetToolbarSeparator(New System.Windows.Forms.ToolStripSeparator())
        Me.SetHelpMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetRefreshButton(New System.Windows.Forms.ToolStripButton())
        Me.SetUrlTextBox(New System.Windows.Forms.TextBox())
        Me.结束页码NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetUrlLabel(New System.Windows.Forms.Label())
        Me.SetStartPageLabel(New System.Windows.Forms.Label())
        Me.SetOutputPathTextBox(New System.Windows.Forms.TextBox())
        Me.SetOutputPathLabel(New System.Windows.Forms.Label())
        Me.SetLayoutPanel(New System.Windows.Forms.TableLayoutPanel())
        Me.SetSearchGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetItemTree(New System.Windows.Forms.TreeView())
        Me.SetListContextMenu(New System.Windows.Forms.ContextMenuStrip(Me._components))
        Me.SetRefetchMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetToolPanel2(New System.Windows.Forms.Panel())
        Me.SetBrowseButton(New System.Windows.Forms.Button())
        Me.SetSaveButton(New System.Windows.Forms.Button())
        Me.SetFooterPanel(New System.Windows.Forms.Panel())
        Me.SetOptionsGroupBox2(New System.Windows.Forms.GroupBox())
        Me.SetResultListBox(New System.Windows.Forms.ListBox())
        Me.SetResultContextMenu(New System.Windows.Forms.ContextMenuStrip(Me._components))
        Me.SetDeleteMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetResultMenuSeparator(New System.Windows.Forms.ToolStripSeparator())
        Me.SetOpenMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetStartButton(New System.Windows.Forms.Button())
        Me.SetKeywordTextBox2(New System.Windows.Forms.TextBox())
        Me.SetKeywordLabel(New System.Windows.Forms.Label())
        Me.SetActionGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetStatusLabel(New System.Windows.Forms.Label())
        Me.SetSiteTree(New System.Windows.Forms.TreeView())
        Me.SetFilterTextBox(New System.Windows.Forms.TextBox())
        Me.SetSiteSelectGroupBox(New System.Windows.Forms.GroupBox())
        Me.采集网站ComboBox = New System.Windows.Forms.ComboBox()
        Me.SetStartButton2(New System.Windows.Forms.Button())
        Me.SetCategoryGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetProgressLabel(New System.Windows.Forms.Label())
        Me.SetCategoryTree(New System.Windows.Forms.TreeView())
        Me.SetKeywordTextBox(New System.Windows.Forms.TextBox())
        Me.SetFilterGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetToolPanel(New System.Windows.Forms.Panel())
        Me.喜欢数下限NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.喜欢数上限NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.点击数上限NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.点击数下限NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.SetPageRangeGroupBox(New System.Windows.Forms.GroupBox())
        Me.SetLogTextBox(New System.Windows.Forms.RichTextBox())
        Me.SetHelpLabel(New System.Windows.Forms.Label())
        Me.SetMainSplitter(New System.Windows.Forms.Splitter())
        Me.SetSourceListBox(New System.Windows.Forms.ListBox())
        Me.SetListContextMenu2(New System.Windows.Forms.ContextMenuStrip(Me._components))
        Me.SetSelectAllMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetMenuSeparator(New System.Windows.Forms.ToolStripSeparator())
        Me.SetRemoveMenuItem(New System.Windows.Forms.ToolStripMenuItem())
        Me.SetRefreshTimer(New System.Windows.Forms.Timer(Me._components))
        Me.SetInfoToolTip(New System.Windows.Forms.ToolTip(Me._components))
        Me.GetMainSplitContainer().Panel1.SuspendLayout()
        Me.GetMainSplitContainer().Panel2.SuspendLayout()
        Me.GetMainSplitContainer().SuspendLayout()
        Me.GetSiteGroupBox().SuspendLayout()
        CType(Me.GetResultsGrid(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetButtonPanel().SuspendLayout()
        Me.GetResultGroupBox().SuspendLayout()
        Me.清除ContextMenuStrip.SuspendLayout()
        CType(Me.GetPageLimitUpDown(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetOptionsGroupBox().SuspendLayout()
        Me.GetBottomPanel().SuspendLayout()
        CType(Me.GetThreadCountUpDown2(), System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GetDelayUpDown(), System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GetThreadCountUpDown(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetMainToolStrip().SuspendLayout()
        CType(Me.结束页码NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetLayoutPanel().SuspendLayout()
        Me.GetSearchGroupBox().SuspendLayout()
        Me.GetTreeContextMenu().SuspendLayout()
        Me.GetToolPanel().SuspendLayout()
        Me.GetFooterPanel().SuspendLayout()
        Me.GetOptionsGroupBox2().SuspendLayout()
        Me.GetResultContextMenu().SuspendLayout()
        Me.GetActionGroupBox().SuspendLayout()
        Me.GetSiteSelectGroupBox().SuspendLayout()
        Me.GetCategoryGroupBox().SuspendLayout()
        Me.GetFilterGroupBox().SuspendLayout()
        Me.GetToolPanel2().SuspendLayout()
        CType(Me.喜欢数下限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.喜欢数上限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.点击数上限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.点击数下限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetPageRangeGroupBox().SuspendLayout()
        Me.GetListContextMenu().SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.GetMainSplitContainer().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetMainSplitContainer().Location = New System.Drawing.Point(0, 0)
        Me.GetMainSplitContainer().Name = "SplitContainer1"
        Me.GetMainSplitContainer().Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.GetMainSplitContainer().Panel1.Controls.Add(Me.GetSiteGroupBox())
        Me.GetMainSplitContainer().Panel1.Controls.Add(Me.GetOptionsGroupBox())
        '
        'SplitContainer1.Panel2
        '
        Me.GetMainSplitContainer().Panel2.Controls.Add(Me.GetPageRangeGroupBox())
        Me.GetMainSplitContainer().Size = New System.Drawing.Size(794, 490)
        Me.GetMainSplitContainer().SplitterDistance = 292
        Me.GetMainSplitContainer().TabIndex = 1
        '
        'GroupBox1
        '
        Me.GetSiteGroupBox().Controls.Add(Me.GetResultsGrid())
        Me.GetSiteGroupBox().Controls.Add(Me.GetSupportLabel())
        Me.GetSiteGroupBox().Controls.Add(Me.GetButtonPanel())
        Me.GetSiteGroupBox().Controls.Add(Me.GetResizeSplitter())
        Me.GetSiteGroupBox().Controls.Add(Me.GetTaskTree())
        Me.GetSiteGroupBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetSiteGroupBox().Location = New System.Drawing.Point(0, 0)
        Me.GetSiteGroupBox().Name = "GroupBox1"
        Me.GetSiteGroupBox().Size = New System.Drawing.Size(794, 292)
        Me.GetSiteGroupBox().TabIndex = 1
        Me.GetSiteGroupBox().TabStop = False
        Me.GetSiteGroupBox().Text = "信息"
        '
        'DataGridView1
        '
        Me.GetResultsGrid().AllowUserToAddRows = False
        Me.GetResultsGrid().AllowUserToDeleteRows = False
        Me.GetResultsGrid().AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Gray
        Me.GetResultsGrid().AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.GetResultsGrid().AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GetResultsGrid().BackgroundColor = System.Drawing.Color.White
        Me.GetResultsGrid().CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetResultsGrid().ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.GetResultsGrid().Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetSelectColumn(), Me.GetTitleColumn(), Me.GetPriceColumn(), Me.GetSalesColumn(), Me.GetShopColumn(), Me.GetLinkColumn(), Me.GetStatusColumn(), Me.GetEnabledColumn()})
        Me.GetResultsGrid().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetResultsGrid().GridColor = System.Drawing.Color.LightGray
        Me.GetResultsGrid().Location = New System.Drawing.Point(172, 17)
        Me.GetResultsGrid().MultiSelect = False
        Me.GetResultsGrid().Name = "DataGridView1"
        Me.GetResultsGrid().RowHeadersVisible = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Gray
        Me.GetResultsGrid().RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.GetResultsGrid().RowTemplate.Height = 30
        Me.GetResultsGrid().SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GetResultsGrid().Size = New System.Drawing.Size(504, 272)
        Me.GetResultsGrid().TabIndex = 0
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.GetSelectColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetSelectColumn().FillWeight = 7.0!
        Me.GetSelectColumn().HeaderText = "采集"
        Me.GetSelectColumn().MinimumWidth = 10
        Me.GetSelectColumn().Name = "DataGridViewCheckBoxColumn1"
        Me.GetSelectColumn().Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GetSelectColumn().Width = 40
        '
        'page
        '
        Me.GetTitleColumn().FillWeight = 25.0!
        Me.GetTitleColumn().HeaderText = "第几页"
        Me.GetTitleColumn().Name = "page"
        Me.GetTitleColumn().ReadOnly = True
        '
        'itemname
        '
        Me.GetPriceColumn().FillWeight = 25.0!
        Me.GetPriceColumn().HeaderText = "名称"
        Me.GetPriceColumn().Name = "名称"
        Me.GetPriceColumn().ReadOnly = True
        '
        'itemprice
        '
        Me.GetSalesColumn().FillWeight = 25.0!
        Me.GetSalesColumn().HeaderText = "价格"
        Me.GetSalesColumn().Name = "价格"
        Me.GetSalesColumn().ReadOnly = True
        '
        'itemshop
        '
        Me.GetShopColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetShopColumn().FillWeight = 16.0!
        Me.GetShopColumn().HeaderText = "店铺名称"
        Me.GetShopColumn().Name = "itemshop"
        Me.GetShopColumn().ReadOnly = True
        Me.GetShopColumn().Width = 80
        '
        'itemcomment
        '
        Me.GetLinkColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetLinkColumn().HeaderText = ""
        Me.GetLinkColumn().Name = "itemcomment"
        Me.GetLinkColumn().Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetLinkColumn().SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.GetLinkColumn().Width = 22
        '
        'itemlink
        '
        Me.GetStatusColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetStatusColumn().FillWeight = 10.20531!
        Me.GetStatusColumn().HeaderText = "链接地址"
        Me.GetStatusColumn().Name = "itemlink"
        Me.GetStatusColumn().ReadOnly = True
        Me.GetStatusColumn().Width = 80
        '
        'Column1
        '
        Me.GetEnabledColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetEnabledColumn().HeaderText = "Column1"
        Me.GetEnabledColumn().Name = "Column1"
        Me.GetEnabledColumn().Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GetEnabledColumn().Visible = False
        Me.GetEnabledColumn().Width = 40
        '
        'Label5
        '
        Me.GetSupportLabel().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetSupportLabel().Image = ImageResources.ed()
        Me.GetSupportLabel().Location = New System.Drawing.Point(676, 17)
        Me.GetSupportLabel().Name = "Label5"
        Me.GetSupportLabel().Size = New System.Drawing.Size(4, 272)
        Me.GetSupportLabel().TabIndex = 5
        '
        'Panel5
        '
        Me.GetButtonPanel().Controls.Add(Me.GetResultGroupBox())
        Me.GetButtonPanel().Controls.Add(Me.GetClearButton())
        Me.GetButtonPanel().Controls.Add(Me.GetSortByPriceRadio())
        Me.GetButtonPanel().Controls.Add(Me.GetSortBySalesRadio())
        Me.GetButtonPanel().Controls.Add(Me.GetPageLimitUpDown())
        Me.GetButtonPanel().Controls.Add(Me.GetSegmentLabel())
        Me.GetButtonPanel().Controls.Add(Me.GetExcludeSoldOutCheckBox())
        Me.GetButtonPanel().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetButtonPanel().Location = New System.Drawing.Point(680, 17)
        Me.GetButtonPanel().Name = "Panel5"
        Me.GetButtonPanel().Size = New System.Drawing.Size(111, 272)
        Me.GetButtonPanel().TabIndex = 3
        Me.GetButtonPanel().Visible = False
        '
        'GroupBox4
        '
        Me.GetResultGroupBox().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetResultGroupBox().Controls.Add(Me.GetHistoryListBox())
        Me.GetResultGroupBox().Location = New System.Drawing.Point(4, 96)
        Me.GetResultGroupBox().Name = "GroupBox4"
        Me.GetResultGroupBox().Size = New System.Drawing.Size(105, 173)
        Me.GetResultGroupBox().TabIndex = 5
        Me.GetResultGroupBox().TabStop = False
        Me.GetResultGroupBox().Text = "结果内容"
        '
        'ListBox1
        '
        Me.GetHistoryListBox().ContextMenuStrip = Me.清除ContextMenuStrip
        Me.GetHistoryListBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetHistoryListBox().DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.GetHistoryListBox().FormattingEnabled = True
        Me.GetHistoryListBox().ItemHeight = 16
        Me.GetHistoryListBox().Location = New System.Drawing.Point(3, 17)
        Me.GetHistoryListBox().Name = "ListBox1"
        Me.GetHistoryListBox().SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.GetHistoryListBox().Size = New System.Drawing.Size(99, 153)
        Me.GetHistoryListBox().TabIndex = 0
        '
        '清除ContextMenuStrip
        '
        Me.清除ContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.清除RToolStripMenuItem})
        Me.清除ContextMenuStrip.Name = "清除ContextMenuStrip"
        Me.清除ContextMenuStrip.Size = New System.Drawing.Size(117, 26)
        '
        '清除RToolStripMenuItem
        '
        Me.清除RToolStripMenuItem.Name = "清除RToolStripMenuItem"
        Me.清除RToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.清除RToolStripMenuItem.Text = "清除(&R)"
        '
        'Button5
        '
        Me.GetClearButton().Location = New System.Drawing.Point(19, 67)
        Me.GetClearButton().Name = "Button5"
        Me.GetClearButton().Size = New System.Drawing.Size(75, 23)
        Me.GetClearButton().TabIndex = 4
        Me.GetClearButton().Text = "瑟夫变换"
        Me.GetClearButton().UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.GetSortByPriceRadio().AutoSize = True
        Me.GetSortByPriceRadio().Location = New System.Drawing.Point(61, 45)
        Me.GetSortByPriceRadio().Name = "RadioButton1"
        Me.GetSortByPriceRadio().Size = New System.Drawing.Size(47, 16)
        Me.GetSortByPriceRadio().TabIndex = 3
        Me.GetSortByPriceRadio().Text = "自建"
        Me.GetSortByPriceRadio().UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.GetSortBySalesRadio().AutoSize = True
        Me.GetSortBySalesRadio().Checked = True
        Me.GetSortBySalesRadio().Location = New System.Drawing.Point(61, 25)
        Me.GetSortBySalesRadio().Name = "RadioButton2"
        Me.GetSortBySalesRadio().Size = New System.Drawing.Size(47, 16)
        Me.GetSortBySalesRadio().TabIndex = 3
        Me.GetSortBySalesRadio().TabStop = True
        Me.GetSortBySalesRadio().Text = "链接"
        Me.GetSortBySalesRadio().UseVisualStyleBackColor = True
        '
        'NumericUpDown2
        '
        Me.GetPageLimitUpDown().Location = New System.Drawing.Point(19, 33)
        Me.GetPageLimitUpDown().Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.GetPageLimitUpDown().Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.GetPageLimitUpDown().Name = "NumericUpDown2"
        Me.GetPageLimitUpDown().Size = New System.Drawing.Size(38, 21)
        Me.GetPageLimitUpDown().TabIndex = 2
        Me.GetPageLimitUpDown().Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.GetSegmentLabel().AutoSize = True
        Me.GetSegmentLabel().Location = New System.Drawing.Point(2, 37)
        Me.GetSegmentLabel().Name = "Label2"
        Me.GetSegmentLabel().Size = New System.Drawing.Size(17, 12)
        Me.GetSegmentLabel().TabIndex = 1
        Me.GetSegmentLabel().Text = "段"
        '
        'CheckBox1
        '
        Me.GetExcludeSoldOutCheckBox().AutoSize = True
        Me.GetExcludeSoldOutCheckBox().Location = New System.Drawing.Point(6, 5)
        Me.GetExcludeSoldOutCheckBox().Name = "CheckBox1"
        Me.GetExcludeSoldOutCheckBox().Size = New System.Drawing.Size(72, 16)
        Me.GetExcludeSoldOutCheckBox().TabIndex = 0
        Me.GetExcludeSoldOutCheckBox().Text = "结果显示"
        Me.GetExcludeSoldOutCheckBox().UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.GetResizeSplitter().Location = New System.Drawing.Point(169, 17)
        Me.GetResizeSplitter().Name = "Splitter1"
        Me.GetResizeSplitter().Size = New System.Drawing.Size(3, 272)
        Me.GetResizeSplitter().TabIndex = 2
        Me.GetResizeSplitter().TabStop = False
        '
        'treeview1
        '
        Me.GetTaskTree().Dock = System.Windows.Forms.DockStyle.Left
        Me.GetTaskTree().DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.GetTaskTree().HideSelection = False
        Me.GetTaskTree().HotTracking = True
        Me.GetTaskTree().ItemHeight = 19
        Me.GetTaskTree().Location = New System.Drawing.Point(3, 17)
        Me.GetTaskTree().Name = "treeview1"
        TreeNode1.Name = "ListChild"
        TreeNode1.Text = "结果列表"
        TreeNode2.Name = "result"
        TreeNode2.Text = "商品列表"
        Me.GetTaskTree().Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Me.GetTaskTree().Size = New System.Drawing.Size(166, 272)
        Me.GetTaskTree().TabIndex = 1
        '
        'GroupBox2
        '
        Me.GetOptionsGroupBox().Controls.Add(Me.GetHomeLinkLabel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetSecondarySource())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetTertiarySource())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetThumbnailSource())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetPreviewSource())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetPrimarySource())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetStopButton())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetBottomPanel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetThreadCountUpDown())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetThreadLabel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetDetailLabel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetTaskFilterTextBox())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetTaskLabel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetMainToolStrip())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetUrlTextBox())
        Me.GetOptionsGroupBox().Controls.Add(Me.结束页码NumericUpDown)
        Me.GetOptionsGroupBox().Controls.Add(Me.GetUrlLabel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetStartPageLabel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetOutputPathTextBox())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetOutputPathLabel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetLayoutPanel())
        Me.GetOptionsGroupBox().Controls.Add(Me.GetFilterGroupBox())
        Me.GetOptionsGroupBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetOptionsGroupBox().Location = New System.Drawing.Point(0, 0)
        Me.GetOptionsGroupBox().Name = "GroupBox2"
        Me.GetOptionsGroupBox().Size = New System.Drawing.Size(794, 292)
        Me.GetOptionsGroupBox().TabIndex = 2
        Me.GetOptionsGroupBox().TabStop = False
        Me.GetOptionsGroupBox().Text = "输入条件"
        Me.GetOptionsGroupBox().Visible = False
        '
        'LinkLabel1
        '
        Me.GetHomeLinkLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetHomeLinkLabel().AutoSize = True
        Me.GetHomeLinkLabel().LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.GetHomeLinkLabel().Location = New System.Drawing.Point(727, 72)
        Me.GetHomeLinkLabel().Name = "LinkLabel1"
        Me.GetHomeLinkLabel().Size = New System.Drawing.Size(59, 12)
        Me.GetHomeLinkLabel().TabIndex = 54
        Me.GetHomeLinkLabel().TabStop = True
        Me.GetHomeLinkLabel().Text = "关键词库"
        '
        'FlatTextBox1
        '
        Me.GetSecondarySource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetSecondarySource().fp(StringDecryptor.ga(-1389060802))
        Me.GetSecondarySource().fp(CType(0, OptionCheckBox.TagStyle))
        Me.GetSecondarySource().Location = New System.Drawing.Point(661, 139)
        Me.GetSecondarySource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetSecondarySource().Name = "FlatTextBox1"
        Me.GetSecondarySource().Size = New System.Drawing.Size(80, 18)
        Me.GetSecondarySource().TabIndex = 0
        '
        'FlatTextBox3
        '
        Me.GetTertiarySource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetTertiarySource().fp(StringDecryptor.ga(-1389060668))
        Me.GetTertiarySource().fp(CType(0, OptionCheckBox.TagStyle))
        Me.GetTertiarySource().Location = New System.Drawing.Point(571, 139)
        Me.GetTertiarySource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetTertiarySource().Name = "FlatTextBox3"
        Me.GetTertiarySource().Size = New System.Drawing.Size(80, 18)
        Me.GetTertiarySource().TabIndex = 0
        '
        'FlatTextBox4
        '
        Me.GetThumbnailSource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetThumbnailSource().fp(StringDecryptor.ga(-1389060714))
        Me.GetThumbnailSource().fp(CType(0, OptionCheckBox.TagStyle))
        Me.GetThumbnailSource().Location = New System.Drawing.Point(571, 115)
        Me.GetThumbnailSource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetThumbnailSource().Name = "FlatTextBox4"
        Me.GetThumbnailSource().Size = New System.Drawing.Size(62, 18)
        Me.GetThumbnailSource().TabIndex = 0
        '
        'FlatTextBox6
        '
        Me.GetPreviewSource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPreviewSource().fp(StringDecryptor.ga(-1389060698))
        Me.GetPreviewSource().fp(CType(0, OptionCheckBox.TagStyle))
        Me.GetPreviewSource().Location = New System.Drawing.Point(661, 92)
        Me.GetPreviewSource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetPreviewSource().Name = "FlatTextBox6"
        Me.GetPreviewSource().Size = New System.Drawing.Size(80, 18)
        Me.GetPreviewSource().TabIndex = 0
        '
        'FlatTextBox7
        '
        Me.GetPrimarySource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPrimarySource().fp(StringDecryptor.ga(-1389060492))
        Me.GetPrimarySource().fp(CType(0, OptionCheckBox.TagStyle))
        Me.GetPrimarySource().Location = New System.Drawing.Point(571, 92)
        Me.GetPrimarySource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetPrimarySource().Name = "FlatTextBox7"
        Me.GetPrimarySource().Size = New System.Drawing.Size(80, 18)
        Me.GetPrimarySource().TabIndex = 0
        '
        'Button2
        '
        Me.GetStopButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetStopButton().Image = ImageResources.dy()
        Me.GetStopButton().ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetStopButton().Location = New System.Drawing.Point(571, 194)
        Me.GetStopButton().Name = "Button2"
        Me.GetStopButton().Size = New System.Drawing.Size(89, 27)
        Me.GetStopButton().TabIndex = 52
        Me.GetStopButton().Text = "结果转到商品"
        Me.GetStopButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetStopButton().UseVisualStyleBackColor = True
        Me.GetStopButton().Visible = False
        '
        'Panel1
        '
        Me.GetBottomPanel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetBottomPanel().Controls.Add(Me.GetThreadCountUpDown2())
        Me.GetBottomPanel().Controls.Add(Me.GetDelayUpDown())
        Me.GetBottomPanel().Controls.Add(Me.GetStatusLabel2())
        Me.GetBottomPanel().Controls.Add(Me.GetCornerLabel())
        Me.GetBottomPanel().Enabled = False
        Me.GetBottomPanel().Location = New System.Drawing.Point(634, 114)
        Me.GetBottomPanel().Name = "Panel1"
        Me.GetBottomPanel().Size = New System.Drawing.Size(157, 21)
        Me.GetBottomPanel().TabIndex = 51
        '
        'NumericUpDown4
        '
        Me.GetThreadCountUpDown2().Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.GetThreadCountUpDown2().Location = New System.Drawing.Point(105, 0)
        Me.GetThreadCountUpDown2().Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.GetThreadCountUpDown2().Name = "NumericUpDown4"
        Me.GetThreadCountUpDown2().Size = New System.Drawing.Size(48, 21)
        Me.GetThreadCountUpDown2().TabIndex = 1
        '
        'NumericUpDown3
        '
        Me.GetDelayUpDown().Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.GetDelayUpDown().Location = New System.Drawing.Point(27, 0)
        Me.GetDelayUpDown().Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.GetDelayUpDown().Name = "NumericUpDown3"
        Me.GetDelayUpDown().Size = New System.Drawing.Size(48, 21)
        Me.GetDelayUpDown().TabIndex = 1
        '
        'Label9
        '
        Me.GetStatusLabel2().AutoSize = True
        Me.GetStatusLabel2().Location = New System.Drawing.Point(81, 4)
        Me.GetStatusLabel2().Name = "Label9"
        Me.GetStatusLabel2().Size = New System.Drawing.Size(23, 12)
        Me.GetStatusLabel2().TabIndex = 0
        Me.GetStatusLabel2().Text = "块内"
        '
        'Label1
        '
        Me.GetCornerLabel().AutoSize = True
        Me.GetCornerLabel().Location = New System.Drawing.Point(3, 4)
        Me.GetCornerLabel().Name = "Label1"
        Me.GetCornerLabel().Size = New System.Drawing.Size(23, 12)
        Me.GetCornerLabel().TabIndex = 0
        Me.GetCornerLabel().Text = "左上"
        '
        'NumericUpDown1
        '
        Me.GetThreadCountUpDown().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetThreadCountUpDown().Location = New System.Drawing.Point(634, 161)
        Me.GetThreadCountUpDown().Name = "NumericUpDown1"
        Me.GetThreadCountUpDown().Size = New System.Drawing.Size(47, 21)
        Me.GetThreadCountUpDown().TabIndex = 49
        '
        'Label10
        '
        Me.GetThreadLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetThreadLabel().AutoSize = True
        Me.GetThreadLabel().Location = New System.Drawing.Point(684, 165)
        Me.GetThreadLabel().Name = "Label10"
        Me.GetThreadLabel().Size = New System.Drawing.Size(101, 12)
        Me.GetThreadLabel().TabIndex = 48
        Me.GetThreadLabel().Text = "长度有效次数 限制"
        '
        'Label11
        '
        Me.GetDetailLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetDetailLabel().AutoSize = True
        Me.GetDetailLabel().Location = New System.Drawing.Point(569, 165)
        Me.GetDetailLabel().Name = "Label11"
        Me.GetDetailLabel().Size = New System.Drawing.Size(59, 12)
        Me.GetDetailLabel().TabIndex = 48
        Me.GetDetailLabel().Text = "宝贝描述"
        '
        'RichTextBox1
        '
        Me.GetTaskFilterTextBox().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetTaskFilterTextBox().Location = New System.Drawing.Point(634, 235)
        Me.GetTaskFilterTextBox().Name = "RichTextBox1"
        Me.GetTaskFilterTextBox().Size = New System.Drawing.Size(154, 21)
        Me.GetTaskFilterTextBox().TabIndex = 47
        '
        'Label14
        '
        Me.GetTaskLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetTaskLabel().AutoSize = True
        Me.GetTaskLabel().Location = New System.Drawing.Point(569, 239)
        Me.GetTaskLabel().Name = "Label14"
        Me.GetTaskLabel().Size = New System.Drawing.Size(59, 12)
        Me.GetTaskLabel().TabIndex = 46
        Me.GetTaskLabel().Text = "前缀后缀"
        '
        'ToolStrip1
        '
        Me.GetMainToolStrip().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetMainToolStrip().AutoSize = False
        Me.GetMainToolStrip().Dock = System.Windows.Forms.DockStyle.None
        Me.GetMainToolStrip().GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.GetMainToolStrip().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetExportSplitButton(), Me.GetRefreshButton()})
        Me.GetMainToolStrip().Location = New System.Drawing.Point(566, 259)
        Me.GetMainToolStrip().Name = "ToolStrip1"
        Me.GetMainToolStrip().Size = New System.Drawing.Size(222, 27)
        Me.GetMainToolStrip().TabIndex = 42
        Me.GetMainToolStrip().Text = "ToolStrip1"
        '
        'ToolStripSplitButton1
        '
        Me.GetExportSplitButton().DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetFileMenuItem(), Me.GetViewMenuItem(), Me.GetToolbarSeparator(), Me.GetHelpMenuItem()})
        Me.GetExportSplitButton().Image = ImageResources.cv()
        Me.GetExportSplitButton().ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GetExportSplitButton().Name = "ToolStripSplitButton1"
        Me.GetExportSplitButton().Size = New System.Drawing.Size(100, 24)
        Me.GetExportSplitButton().Text = "开始采集"
        '
        'ToolStripMenuItem2
        '
        Me.GetFileMenuItem().Image = ImageResources.cv()
        Me.GetFileMenuItem().Name = "ToolStripMenuItem2"
        Me.GetFileMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetFileMenuItem().Text = "开始采集(&A)"
        Me.GetFileMenuItem().Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.GetViewMenuItem().Image = ImageResources.dj()
        Me.GetViewMenuItem().Name = "ToolStripMenuItem1"
        Me.GetViewMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetViewMenuItem().Text = "&保存到数据库..."
        '
        'ToolStripSeparator1
        '
        Me.GetToolbarSeparator().Name = "ToolStripSeparator1"
        Me.GetToolbarSeparator().Size = New System.Drawing.Size(161, 6)
        '
        'ToolStripMenuItem4
        '
        Me.GetHelpMenuItem().Image = ImageResources.eh()
        Me.GetHelpMenuItem().Name = "ToolStripMenuItem4"
        Me.GetHelpMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetHelpMenuItem().Text = "清除(&C)"
        '
        'ToolStripButton1
        '
        Me.GetRefreshButton().Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.GetRefreshButton().Image = ImageResources.ec()
        Me.GetRefreshButton().ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GetRefreshButton().Name = "ToolStripButton1"
        Me.GetRefreshButton().Size = New System.Drawing.Size(52, 24)
        Me.GetRefreshButton().Text = "停止"
        '
        'TextBox7
        '
        Me.GetUrlTextBox().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetUrlTextBox().AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.GetUrlTextBox().AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.GetUrlTextBox().Location = New System.Drawing.Point(634, 44)
        Me.GetUrlTextBox().Name = "TextBox7"
        Me.GetUrlTextBox().Size = New System.Drawing.Size(154, 21)
        Me.GetUrlTextBox().TabIndex = 34
        '
        '结束页码NumericUpDown
        '
        Me.结束页码NumericUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.结束页码NumericUpDown.Location = New System.Drawing.Point(634, 20)
        Me.结束页码NumericUpDown.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.结束页码NumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.结束页码NumericUpDown.Name = "结束页码NumericUpDown"
        Me.结束页码NumericUpDown.Size = New System.Drawing.Size(154, 21)
        Me.结束页码NumericUpDown.TabIndex = 30
        Me.结束页码NumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.GetUrlLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetUrlLabel().AutoSize = True
        Me.GetUrlLabel().Location = New System.Drawing.Point(575, 48)
        Me.GetUrlLabel().Name = "Label3"
        Me.GetUrlLabel().Size = New System.Drawing.Size(53, 12)
        Me.GetUrlLabel().TabIndex = 29
        Me.GetUrlLabel().Text = "搜索关键词"
        '
        'Label7
        '
        Me.GetStartPageLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetStartPageLabel().AutoSize = True
        Me.GetStartPageLabel().Location = New System.Drawing.Point(569, 24)
        Me.GetStartPageLabel().Name = "Label7"
        Me.GetStartPageLabel().Size = New System.Drawing.Size(59, 12)
        Me.GetStartPageLabel().TabIndex = 29
        Me.GetStartPageLabel().Text = "页码 范围"
        '
        'TextBox6
        '
        Me.GetOutputPathTextBox().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetOutputPathTextBox().Location = New System.Drawing.Point(634, 68)
        Me.GetOutputPathTextBox().Name = "TextBox6"
        Me.GetOutputPathTextBox().Size = New System.Drawing.Size(154, 21)
        Me.GetOutputPathTextBox().TabIndex = 34
        Me.GetOutputPathTextBox().Visible = False
        '
        'Label15
        '
        Me.GetOutputPathLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetOutputPathLabel().AutoSize = True
        Me.GetOutputPathLabel().Location = New System.Drawing.Point(581, 72)
        Me.GetOutputPathLabel().Name = "Label15"
        Me.GetOutputPathLabel().Size = New System.Drawing.Size(47, 12)
        Me.GetOutputPathLabel().TabIndex = 29
        Me.GetOutputPathLabel().Text = "价格 K"
        Me.GetOutputPathLabel().Visible = False
        '
        'TableLayoutPanel1
        '
        Me.GetLayoutPanel().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLayoutPanel().ColumnCount = 3
        Me.GetLayoutPanel().ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.GetLayoutPanel().ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.GetLayoutPanel().ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.GetLayoutPanel().Controls.Add(Me.GetSearchGroupBox(), 0, 0)
        Me.GetLayoutPanel().Controls.Add(Me.GetFooterPanel(), 2, 0)
        Me.GetLayoutPanel().Controls.Add(Me.GetCategoryGroupBox(), 1, 0)
        Me.GetLayoutPanel().Location = New System.Drawing.Point(6, 20)
        Me.GetLayoutPanel().Name = "TableLayoutPanel1"
        Me.GetLayoutPanel().RowCount = 1
        Me.GetLayoutPanel().RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.GetLayoutPanel().Size = New System.Drawing.Size(557, 266)
        Me.GetLayoutPanel().TabIndex = 41
        '
        'GroupBox3
        '
        Me.GetSearchGroupBox().Controls.Add(Me.GetItemTree())
        Me.GetSearchGroupBox().Controls.Add(Me.GetToolPanel())
        Me.GetSearchGroupBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetSearchGroupBox().Location = New System.Drawing.Point(3, 3)
        Me.GetSearchGroupBox().Name = "GroupBox3"
        Me.GetSearchGroupBox().Size = New System.Drawing.Size(179, 260)
        Me.GetSearchGroupBox().TabIndex = 39
        Me.GetSearchGroupBox().TabStop = False
        Me.GetSearchGroupBox().Text = "搜索列表"
        '
        'TreeView1
        '
        Me.GetItemTree().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetItemTree().ContextMenuStrip = Me.GetTreeContextMenu()
        Me.GetItemTree().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetItemTree().DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.GetItemTree().FullRowSelect = True
        Me.GetItemTree().HideSelection = False
        Me.GetItemTree().HotTracking = True
        Me.GetItemTree().ItemHeight = 18
        Me.GetItemTree().Location = New System.Drawing.Point(3, 17)
        Me.GetItemTree().Name = "TreeView1"
        Me.GetItemTree().PathSeparator = "|"
        Me.GetItemTree().Size = New System.Drawing.Size(173, 205)
        Me.GetItemTree().TabIndex = 38
        '
        'ContextMenuStrip1
        '
        Me.GetTreeContextMenu().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetRefetchMenuItem()})
        Me.GetTreeContextMenu().Name = "ContextMenuStrip1"
        Me.GetTreeContextMenu().Size = New System.Drawing.Size(141, 26)
        '
        '刷新RToolStripMenuItem
        '
        Me.GetRefetchMenuItem().Name = "刷新RToolStripMenuItem"
        Me.GetRefetchMenuItem().Size = New System.Drawing.Size(140, 22)
        Me.GetRefetchMenuItem().Text = StringDecryptor.ga(-1389043272)
        '
        'Panel4
        '
        Me.GetToolPanel().Controls.Add(Me.GetBrowseButton())
        Me.GetToolPanel().Controls.Add(Me.GetSaveButton())
        Me.GetToolPanel().Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GetToolPanel().Location = New System.Drawing.Point(3, 222)
        Me.GetToolPanel().Name = "Panel4"
        Me.GetToolPanel().Size = New System.Drawing.Size(173, 35)
        Me.GetToolPanel().TabIndex = 0
        '
        'Button8
        '
        Me.GetBrowseButton().Image = ImageResources.cw()
        Me.GetBrowseButton().ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetBrowseButton().Location = New System.Drawing.Point(3, 6)
        Me.GetBrowseButton().Name = "Button8"
        Me.GetBrowseButton().Size = New System.Drawing.Size(78, 23)
        Me.GetBrowseButton().TabIndex = 27
        Me.GetBrowseButton().Text = "清空列表"
        Me.GetBrowseButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetBrowseButton().UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.GetSaveButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetSaveButton().Image = ImageResources.de()
        Me.GetSaveButton().ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetSaveButton().Location = New System.Drawing.Point(113, 6)
        Me.GetSaveButton().Name = "Button7"
        Me.GetSaveButton().Size = New System.Drawing.Size(57, 23)
        Me.GetSaveButton().TabIndex = 36
        Me.GetSaveButton().Text = "导入"
        Me.GetSaveButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetSaveButton().UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.GetFooterPanel().Controls.Add(Me.GetOptionsGroupBox2())
        Me.GetFooterPanel().Controls.Add(Me.GetActionGroupBox())
        Me.GetFooterPanel().Controls.Add(Me.GetSiteSelectGroupBox())
        Me.GetFooterPanel().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetFooterPanel().Location = New System.Drawing.Point(373, 3)
        Me.GetFooterPanel().Name = "Panel3"
        Me.GetFooterPanel().Size = New System.Drawing.Size(181, 260)
        Me.GetFooterPanel().TabIndex = 2
        '
        'GroupBox10
        '
        Me.GetOptionsGroupBox2().Controls.Add(Me.GetResultListBox())
        Me.GetOptionsGroupBox2().Controls.Add(Me.GetStartButton())
        Me.GetOptionsGroupBox2().Controls.Add(Me.GetKeywordTextBox2())
        Me.GetOptionsGroupBox2().Controls.Add(Me.GetKeywordLabel())
        Me.GetOptionsGroupBox2().Location = New System.Drawing.Point(0, 46)
        Me.GetOptionsGroupBox2().Name = "GroupBox10"
        Me.GetOptionsGroupBox2().Size = New System.Drawing.Size(181, 214)
        Me.GetOptionsGroupBox2().TabIndex = 8
        Me.GetOptionsGroupBox2().TabStop = False
        Me.GetOptionsGroupBox2().Text = "匹配结果"
        Me.GetOptionsGroupBox2().Visible = False
        '
        'ListBox4
        '
        Me.GetResultListBox().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetResultListBox().ContextMenuStrip = Me.GetResultContextMenu()
        Me.GetResultListBox().FormattingEnabled = True
        Me.GetResultListBox().ItemHeight = 12
        Me.GetResultListBox().Location = New System.Drawing.Point(6, 41)
        Me.GetResultListBox().Name = "ListBox4"
        Me.GetResultListBox().Size = New System.Drawing.Size(169, 160)
        Me.GetResultListBox().TabIndex = 3
        '
        'ContextMenuStrip5
        '
        Me.GetResultContextMenu().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetDeleteMenuItem(), Me.GetResultMenuSeparator(), Me.GetOpenMenuItem()})
        Me.GetResultContextMenu().Name = "ContextMenuStrip5"
        Me.GetResultContextMenu().Size = New System.Drawing.Size(141, 54)
        '
        '取消ToolStripMenuItem
        '
        Me.GetDeleteMenuItem().Name = "取消ToolStripMenuItem"
        Me.GetDeleteMenuItem().Size = New System.Drawing.Size(140, 22)
        Me.GetDeleteMenuItem().Text = "删除选定项(&R)"
        '
        'ToolStripSeparator4
        '
        Me.GetResultMenuSeparator().Name = "ToolStripSeparator4"
        Me.GetResultMenuSeparator().Size = New System.Drawing.Size(137, 6)
        '
        '全部取消AToolStripMenuItem
        '
        Me.GetOpenMenuItem().Name = "全部取消AToolStripMenuItem"
        Me.GetOpenMenuItem().Size = New System.Drawing.Size(140, 22)
        Me.GetOpenMenuItem().Text = "清除全部(&A)"
        '
        'Button6
        '
        Me.GetStartButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetStartButton().Image = ImageResources.ani()
        Me.GetStartButton().Location = New System.Drawing.Point(123, 13)
        Me.GetStartButton().Name = "Button6"
        Me.GetStartButton().Size = New System.Drawing.Size(55, 23)
        Me.GetStartButton().TabIndex = 2
        Me.GetStartButton().Text = "瑟夫变换"
        Me.GetStartButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetStartButton().UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.GetKeywordTextBox2().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetKeywordTextBox2().Location = New System.Drawing.Point(33, 14)
        Me.GetKeywordTextBox2().Name = "TextBox3"
        Me.GetKeywordTextBox2().Size = New System.Drawing.Size(87, 21)
        Me.GetKeywordTextBox2().TabIndex = 1
        '
        'Label4
        '
        Me.GetKeywordLabel().AutoSize = True
        Me.GetKeywordLabel().Location = New System.Drawing.Point(6, 18)
        Me.GetKeywordLabel().Name = "Label4"
        Me.GetKeywordLabel().Size = New System.Drawing.Size(29, 12)
        Me.GetKeywordLabel().TabIndex = 0
        Me.GetKeywordLabel().Text = "筛选"
        '
        'ActionGroupBox
        '
        Me.GetActionGroupBox().Controls.Add(Me.GetStatusLabel())
        Me.GetActionGroupBox().Controls.Add(Me.GetSiteTree())
        Me.GetActionGroupBox().Controls.Add(Me.GetFilterTextBox())
        Me.GetActionGroupBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetActionGroupBox().Location = New System.Drawing.Point(0, 46)
        Me.GetActionGroupBox().Name = StringDecryptor.ga(-1389042730)
        Me.GetActionGroupBox().Size = New System.Drawing.Size(181, 214)
        Me.GetActionGroupBox().TabIndex = 28
        Me.GetActionGroupBox().TabStop = False
        Me.GetActionGroupBox().Text = StringDecryptor.ga(-1389042697)
        '
        'StatusLabel
        '
        Me.GetStatusLabel().Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GetStatusLabel().Image = CType(resources.GetObject(StringDecryptor.ga(-1389042720)), System.Drawing.Image)
        Me.GetStatusLabel().ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GetStatusLabel().Location = New System.Drawing.Point(31, 63)
        Me.GetStatusLabel().Name = StringDecryptor.ga(-1389042805)
        Me.GetStatusLabel().Size = New System.Drawing.Size(118, 23)
        Me.GetStatusLabel().TabIndex = 7
        Me.GetStatusLabel().Text = "拖动到设置处"
        Me.GetStatusLabel().TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetStatusLabel().Visible = False
        '
        'SiteTree
        '
        Me.GetSiteTree().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetSiteTree().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetSiteTree().DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.GetSiteTree().FullRowSelect = True
        Me.GetSiteTree().HideSelection = False
        Me.GetSiteTree().HotTracking = True
        Me.GetSiteTree().ItemHeight = 18
        Me.GetSiteTree().Location = New System.Drawing.Point(3, 17)
        Me.GetSiteTree().Name = StringDecryptor.ga(-1389042599)
        Me.GetSiteTree().PathSeparator = "|"
        Me.GetSiteTree().Size = New System.Drawing.Size(175, 173)
        Me.GetSiteTree().TabIndex = 3
        '
        'FilterTextBox
        '
        Me.GetFilterTextBox().BackColor = System.Drawing.SystemColors.Window
        Me.GetFilterTextBox().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetFilterTextBox().Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GetFilterTextBox().Location = New System.Drawing.Point(3, 190)
        Me.GetFilterTextBox().Name = StringDecryptor.ga(-1389042566)
        Me.GetFilterTextBox().ReadOnly = True
        Me.GetFilterTextBox().Size = New System.Drawing.Size(175, 21)
        Me.GetFilterTextBox().TabIndex = 4
        '
        'SiteSelectGroupBox
        '
        Me.GetSiteSelectGroupBox().Controls.Add(Me.采集网站ComboBox)
        Me.GetSiteSelectGroupBox().Controls.Add(Me.GetStartButton2())
        Me.GetSiteSelectGroupBox().Dock = System.Windows.Forms.DockStyle.Top
        Me.GetSiteSelectGroupBox().Location = New System.Drawing.Point(0, 0)
        Me.GetSiteSelectGroupBox().Name = StringDecryptor.ga(-1389042667)
        Me.GetSiteSelectGroupBox().Size = New System.Drawing.Size(181, 46)
        Me.GetSiteSelectGroupBox().TabIndex = 40
        Me.GetSiteSelectGroupBox().TabStop = False
        Me.GetSiteSelectGroupBox().Text = "page"
        '
        '采集网站ComboBox
        '
        Me.采集网站ComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.采集网站ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.采集网站ComboBox.FormattingEnabled = True
        Me.采集网站ComboBox.Items.AddRange(New Object() {StringDecryptor.ga(-1389072813), StringDecryptor.ga(-1389094058), "匹配结果"})
        Me.采集网站ComboBox.Location = New System.Drawing.Point(8, 20)
        Me.采集网站ComboBox.Name = StringDecryptor.ga(-1389042683)
        Me.采集网站ComboBox.Size = New System.Drawing.Size(98, 20)
        Me.采集网站ComboBox.TabIndex = 25
        '
        'StartButton2
        '
        Me.GetStartButton2().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetStartButton2().Location = New System.Drawing.Point(112, 19)
        Me.GetStartButton2().Name = StringDecryptor.ga(-1389042650)
        Me.GetStartButton2().Size = New System.Drawing.Size(63, 23)
        Me.GetStartButton2().TabIndex = 27
        Me.GetStartButton2().Text = StringDecryptor.ga(-1389042493)
        Me.GetStartButton2().UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GetCategoryGroupBox().Controls.Add(Me.GetProgressLabel())
        Me.GetCategoryGroupBox().Controls.Add(Me.GetCategoryTree())
        Me.GetCategoryGroupBox().Controls.Add(Me.GetKeywordTextBox())
        Me.GetCategoryGroupBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetCategoryGroupBox().Location = New System.Drawing.Point(188, 3)
        Me.GetCategoryGroupBox().Name = "GroupBox8"
        Me.GetCategoryGroupBox().Size = New System.Drawing.Size(179, 260)
        Me.GetCategoryGroupBox().TabIndex = 37
        Me.GetCategoryGroupBox().TabStop = False
        Me.GetCategoryGroupBox().Text = StringDecryptor.ga(-1389042484)
        '
        'Label12
        '
        Me.GetProgressLabel().Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GetProgressLabel().Image = CType(resources.GetObject(StringDecryptor.ga(-1389042435)), System.Drawing.Image)
        Me.GetProgressLabel().ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GetProgressLabel().Location = New System.Drawing.Point(30, 78)
        Me.GetProgressLabel().Name = "Label12"
        Me.GetProgressLabel().Size = New System.Drawing.Size(118, 23)
        Me.GetProgressLabel().TabIndex = 6
        Me.GetProgressLabel().Text = "拖动到设置处"
        Me.GetProgressLabel().TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetProgressLabel().Visible = False
        '
        'TreeView2
        '
        Me.GetCategoryTree().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetCategoryTree().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetCategoryTree().DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.GetCategoryTree().FullRowSelect = True
        Me.GetCategoryTree().HideSelection = False
        Me.GetCategoryTree().HotTracking = True
        Me.GetCategoryTree().ItemHeight = 18
        Me.GetCategoryTree().Location = New System.Drawing.Point(3, 17)
        Me.GetCategoryTree().Name = "TreeView2"
        Me.GetCategoryTree().PathSeparator = "|"
        Me.GetCategoryTree().Size = New System.Drawing.Size(173, 219)
        Me.GetCategoryTree().TabIndex = 4
        '
        'TextBox5
        '
        Me.GetKeywordTextBox().BackColor = System.Drawing.SystemColors.Window
        Me.GetKeywordTextBox().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetKeywordTextBox().Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GetKeywordTextBox().Location = New System.Drawing.Point(3, 236)
        Me.GetKeywordTextBox().Name = "TextBox5"
        Me.GetKeywordTextBox().ReadOnly = True
        Me.GetKeywordTextBox().Size = New System.Drawing.Size(173, 21)
        Me.GetKeywordTextBox().TabIndex = 5
        '
        'GroupBox7
        '
        Me.GetFilterGroupBox().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetFilterGroupBox().Controls.Add(Me.GetToolPanel2())
        Me.GetFilterGroupBox().Location = New System.Drawing.Point(6, 20)
        Me.GetFilterGroupBox().Name = "GroupBox7"
        Me.GetFilterGroupBox().Size = New System.Drawing.Size(557, 266)
        Me.GetFilterGroupBox().TabIndex = 53
        Me.GetFilterGroupBox().TabStop = False
        Me.GetFilterGroupBox().Visible = False
        '
        'Panel6
        '
        Me.GetToolPanel2().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GetToolPanel2().Controls.Add(Me.喜欢数下限NumericUpDown)
        Me.GetToolPanel2().Controls.Add(Me.Label18)
        Me.GetToolPanel2().Controls.Add(Me.Label19)
        Me.GetToolPanel2().Controls.Add(Me.喜欢数上限NumericUpDown)
        Me.GetToolPanel2().Controls.Add(Me.点击数上限NumericUpDown)
        Me.GetToolPanel2().Controls.Add(Me.点击数下限NumericUpDown)
        Me.GetToolPanel2().Controls.Add(Me.Label17)
        Me.GetToolPanel2().Controls.Add(Me.Label16)
        Me.GetToolPanel2().Location = New System.Drawing.Point(6, 14)
        Me.GetToolPanel2().Name = "Panel6"
        Me.GetToolPanel2().Size = New System.Drawing.Size(215, 246)
        Me.GetToolPanel2().TabIndex = 0
        '
        '喜欢数下限NumericUpDown
        '
        Me.喜欢数下限NumericUpDown.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.喜欢数下限NumericUpDown.Location = New System.Drawing.Point(68, 31)
        Me.喜欢数下限NumericUpDown.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.喜欢数下限NumericUpDown.Name = "喜欢数下限NumericUpDown"
        Me.喜欢数下限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.喜欢数下限NumericUpDown.TabIndex = 33
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(0, 35)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(71, 12)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = "喜欢数 下限"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(133, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(11, 12)
        Me.Label19.TabIndex = 31
        Me.Label19.Text = "|"
        '
        '喜欢数上限NumericUpDown
        '
        Me.喜欢数上限NumericUpDown.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.喜欢数上限NumericUpDown.Location = New System.Drawing.Point(148, 31)
        Me.喜欢数上限NumericUpDown.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.喜欢数上限NumericUpDown.Name = "喜欢数上限NumericUpDown"
        Me.喜欢数上限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.喜欢数上限NumericUpDown.TabIndex = 34
        '
        '点击数上限NumericUpDown
        '
        Me.点击数上限NumericUpDown.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.点击数上限NumericUpDown.Location = New System.Drawing.Point(148, 4)
        Me.点击数上限NumericUpDown.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.点击数上限NumericUpDown.Name = "点击数上限NumericUpDown"
        Me.点击数上限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.点击数上限NumericUpDown.TabIndex = 30
        '
        '点击数下限NumericUpDown
        '
        Me.点击数下限NumericUpDown.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.点击数下限NumericUpDown.Location = New System.Drawing.Point(68, 4)
        Me.点击数下限NumericUpDown.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.点击数下限NumericUpDown.Name = "点击数下限NumericUpDown"
        Me.点击数下限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.点击数下限NumericUpDown.TabIndex = 29
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(133, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(11, 12)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "|"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(0, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 12)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "点击数 限制"
        '
        'GroupBox5
        '
        Me.GetPageRangeGroupBox().Controls.Add(Me.GetLogTextBox())
        Me.GetPageRangeGroupBox().Controls.Add(Me.GetHelpLabel())
        Me.GetPageRangeGroupBox().Controls.Add(Me.GetMainSplitter())
        Me.GetPageRangeGroupBox().Controls.Add(Me.GetSourceListBox())
        Me.GetPageRangeGroupBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetPageRangeGroupBox().Location = New System.Drawing.Point(0, 0)
        Me.GetPageRangeGroupBox().Name = "GroupBox5"
        Me.GetPageRangeGroupBox().Size = New System.Drawing.Size(794, 194)
        Me.GetPageRangeGroupBox().TabIndex = 0
        Me.GetPageRangeGroupBox().TabStop = False
        Me.GetPageRangeGroupBox().Text = "系统提示"
        '
        'RichTextBox2
        '
        Me.GetLogTextBox().BackColor = System.Drawing.SystemColors.Window
        Me.GetLogTextBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetLogTextBox().Location = New System.Drawing.Point(3, 17)
        Me.GetLogTextBox().Name = "RichTextBox2"
        Me.GetLogTextBox().ReadOnly = True
        Me.GetLogTextBox().Size = New System.Drawing.Size(556, 174)
        Me.GetLogTextBox().TabIndex = 1
        Me.GetLogTextBox().Text = ""
        '
        'Label6
        '
        Me.GetHelpLabel().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetHelpLabel().Image = ImageResources.ed()
        Me.GetHelpLabel().Location = New System.Drawing.Point(559, 17)
        Me.GetHelpLabel().Name = "Label6"
        Me.GetHelpLabel().Size = New System.Drawing.Size(4, 174)
        Me.GetHelpLabel().TabIndex = 4
        '
        'Splitter4
        '
        Me.GetMainSplitter().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetMainSplitter().Enabled = False
        Me.GetMainSplitter().Location = New System.Drawing.Point(563, 17)
        Me.GetMainSplitter().Name = "Splitter4"
        Me.GetMainSplitter().Size = New System.Drawing.Size(3, 174)
        Me.GetMainSplitter().TabIndex = 3
        Me.GetMainSplitter().TabStop = False
        '
        'ListBox3
        '
        Me.GetSourceListBox().ContextMenuStrip = Me.GetListContextMenu()
        Me.GetSourceListBox().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetSourceListBox().FormattingEnabled = True
        Me.GetSourceListBox().ItemHeight = 12
        Me.GetSourceListBox().Location = New System.Drawing.Point(566, 17)
        Me.GetSourceListBox().Name = "ListBox3"
        Me.GetSourceListBox().Size = New System.Drawing.Size(225, 174)
        Me.GetSourceListBox().TabIndex = 2
        Me.GetSourceListBox().Visible = False
        '
        'ContextMenuStrip4
        '
        Me.GetListContextMenu().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetSelectAllMenuItem(), Me.GetMenuSeparator(), Me.GetRemoveMenuItem()})
        Me.GetListContextMenu().Name = "ContextMenuStrip4"
        Me.GetListContextMenu().Size = New System.Drawing.Size(165, 54)
        '
        '清除RToolStripMenuItem3
        '
        Me.GetSelectAllMenuItem().Name = "清除RToolStripMenuItem3"
        Me.GetSelectAllMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetSelectAllMenuItem().Text = StringDecryptor.ga(-1389042045)
        '
        'ToolStripMenuItem5
        '
        Me.GetMenuSeparator().Name = "ToolStripMenuItem5"
        Me.GetMenuSeparator().Size = New System.Drawing.Size(161, 6)
        '
        '全部取消AToolStripMenuItem3
        '
        Me.GetRemoveMenuItem().Name = "全部取消AToolStripMenuItem3"
        Me.GetRemoveMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetRemoveMenuItem().Text = "保存到文件(&S)..."
        '
        'ToolTip1
        '
        Me.GetInfoToolTip().IsBalloon = True
        '
        '采集
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GetMainSplitContainer())
        Me.Name = "采集"
        Me.Size = New System.Drawing.Size(794, 490)
        Me.GetMainSplitContainer().Panel1.ResumeLayout(False)
        Me.GetMainSplitContainer().Panel2.ResumeLayout(False)
        Me.GetMainSplitContainer().ResumeLayout(False)
        Me.GetSiteGroupBox().ResumeLayout(False)
        CType(Me.GetResultsGrid(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetButtonPanel().ResumeLayout(False)
        Me.GetButtonPanel().PerformLayout()
        Me.GetResultGroupBox().ResumeLayout(False)
        Me.清除ContextMenuStrip.ResumeLayout(False)
        CType(Me.GetPageLimitUpDown(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetOptionsGroupBox().ResumeLayout(False)
        Me.GetOptionsGroupBox().PerformLayout()
        Me.GetBottomPanel().ResumeLayout(False)
        Me.GetBottomPanel().PerformLayout()
        CType(Me.GetThreadCountUpDown2(), System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GetDelayUpDown(), System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GetThreadCountUpDown(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetMainToolStrip().ResumeLayout(False)
        Me.GetMainToolStrip().PerformLayout()
        CType(Me.结束页码NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetLayoutPanel().ResumeLayout(False)
        Me.GetSearchGroupBox().ResumeLayout(False)
        Me.GetTreeContextMenu().ResumeLayout(False)
        Me.GetToolPanel().ResumeLayout(False)
        Me.GetFooterPanel().ResumeLayout(False)
        Me.GetOptionsGroupBox2().ResumeLayout(False)
        Me.GetOptionsGroupBox2().PerformLayout()
        Me.GetResultContextMenu().ResumeLayout(False)
        Me.GetActionGroupBox().ResumeLayout(False)
        Me.GetActionGroupBox().PerformLayout()
        Me.GetSiteSelectGroupBox().ResumeLayout(False)
        Me.GetCategoryGroupBox().ResumeLayout(False)
        Me.GetCategoryGroupBox().PerformLayout()
        Me.GetFilterGroupBox().ResumeLayout(False)
        Me.GetToolPanel2().ResumeLayout(False)
        Me.GetToolPanel2().PerformLayout()
        CType(Me.喜欢数下限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.喜欢数上限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.点击数上限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.点击数下限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetPageRangeGroupBox().ResumeLayout(False)
        Me.GetListContextMenu().ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class 采集
    Inherits System.Windows.Forms.UserControl

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(采集))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(StringTable.GetString(-1793881127))
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode(StringTable.GetString(-1793881184))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.SetMainSplitContainer(New System.Windows.Forms.SplitContainer)
        Me.SetPagingGroup(New System.Windows.Forms.GroupBox)
        Me.SetRecollectButton(New System.Windows.Forms.Button)
        Me.SetThreadPanel(New System.Windows.Forms.Panel)
        Me.SetDelayUpDown(New System.Windows.Forms.NumericUpDown)
        Me.SetRetryUpDown(New System.Windows.Forms.NumericUpDown)
        Me.SetPerPageLabel(New System.Windows.Forms.Label)
        Me.SetCountLabel(New System.Windows.Forms.Label)
        Me.SetPageSizeUpDown(New System.Windows.Forms.NumericUpDown)
        Me.SetPageSizeLabel(New System.Windows.Forms.Label)
        Me.SetThreadCountLabel(New System.Windows.Forms.Label)
        Me.SetConfigTextBox(New System.Windows.Forms.TextBox)
        Me.SetCommissionLabel(New System.Windows.Forms.Label)
        Me.SetActionToolStrip(New System.Windows.Forms.ToolStrip)
        Me.SetExportSplitButton(New System.Windows.Forms.ToolStripSplitButton)
        Me.SetOpenMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetSaveMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetMenuSeparator(New System.Windows.Forms.ToolStripSeparator)
        Me.SetExitMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetRefreshButton(New System.Windows.Forms.ToolStripButton)
        Me.结束页码NumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.SetStatusLabel(New System.Windows.Forms.Label)
        Me.SetUrlTextBox(New System.Windows.Forms.TextBox)
        Me.SetUrlLabel(New System.Windows.Forms.Label)
        Me.SetLayoutPanel(New System.Windows.Forms.TableLayoutPanel)
        Me.SetChapterGroup(New System.Windows.Forms.GroupBox)
        Me.SetChapterTree(New System.Windows.Forms.TreeView)
        Me.SetContextMenuStrip3(New System.Windows.Forms.ContextMenuStrip(Me._components))
        Me.SetRetryMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetButtonPanel(New System.Windows.Forms.Panel)
        Me.SetStopButton(New System.Windows.Forms.Button)
        Me.SetBrowseButton(New System.Windows.Forms.Button)
        Me.SetListPanel(New System.Windows.Forms.Panel)
        Me.SetKeywordGroup(New System.Windows.Forms.GroupBox)
        Me.SetKeywordListBox(New System.Windows.Forms.ListBox)
        Me.SetKeywordMenu(New System.Windows.Forms.ContextMenuStrip(Me._components))
        Me.SetClearKeywordsMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetKeywordMenuSeparator(New System.Windows.Forms.ToolStripSeparator)
        Me.SetRemoveKeywordMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetAddKeywordButton(New System.Windows.Forms.Button)
        Me.SetKeywordEntryTextBox(New System.Windows.Forms.TextBox)
        Me.SetKeywordLabel(New System.Windows.Forms.Label)
        Me.SetTargetGroup(New System.Windows.Forms.GroupBox)
        Me.SetProgressLabel(New System.Windows.Forms.Label)
        Me.SetSiteTree(New System.Windows.Forms.TreeView)
        Me.SetFilterTextBox(New System.Windows.Forms.TextBox)
        Me.SetThreadGroup(New System.Windows.Forms.GroupBox)
        Me.采集网站ComboBox = New System.Windows.Forms.ComboBox
        Me.SetStartButton(New System.Windows.Forms.Button)
        Me.SetCategoryGroup(New System.Windows.Forms.GroupBox)
        Me.SetThreadLabel(New System.Windows.Forms.Label)
        Me.SetRuleTree(New System.Windows.Forms.TreeView)
        Me.SetKeywordTextBox(New System.Windows.Forms.TextBox)
        Me.SetFilterGroup(New System.Windows.Forms.GroupBox)
        Me.SetFilterPanel(New System.Windows.Forms.Panel)
        Me.喜欢数下限NumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.喜欢数上限NumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.点击数上限NumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.点击数下限NumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.SetOptionsGroup(New System.Windows.Forms.GroupBox)
        Me.SetPageGrid(New System.Windows.Forms.DataGridView)
        Me.SetSeqColumn(New System.Windows.Forms.DataGridViewCheckBoxColumn)
        Me.SetKeywordColumn(New System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.SetAdWordColumn(New System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.SetOriginalTitleColumn(New System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.SetResultCountColumn(New System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.SetCardColumn(New System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.SetProgressColumn(New System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.SetStopColumn(New System.Windows.Forms.DataGridViewCheckBoxColumn)
        Me.SetDividerLabel(New System.Windows.Forms.Label)
        Me.SetDepthPanel(New System.Windows.Forms.Panel)
        Me.SetDepthGroup(New System.Windows.Forms.GroupBox)
        Me.SetDepthListBox(New System.Windows.Forms.ListBox)
        Me.清除ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.清除RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetAddDepthButton(New System.Windows.Forms.Button)
        Me.SetLowerRadioButton(New System.Windows.Forms.RadioButton)
        Me.SetUpperRadioButton(New System.Windows.Forms.RadioButton)
        Me.SetDepthUpDown(New System.Windows.Forms.NumericUpDown)
        Me.SetDepthLabel(New System.Windows.Forms.Label)
        Me.SetDepthCheckBox(New System.Windows.Forms.CheckBox)
        Me.SetMainSplitter(New System.Windows.Forms.Splitter)
        Me.SetConfigTree(New System.Windows.Forms.TreeView)
        Me.SetSourceGroup(New System.Windows.Forms.GroupBox)
        Me.SetLogTextBox(New System.Windows.Forms.RichTextBox)
        Me.SetLogDividerLabel(New System.Windows.Forms.Label)
        Me.SetLogSplitter(New System.Windows.Forms.Splitter)
        Me.SetLogListBox(New System.Windows.Forms.ListBox)
        Me.SetLogMenu(New System.Windows.Forms.ContextMenuStrip(Me._components))
        Me.SetErrorLogMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetLogMenuSeparator(New System.Windows.Forms.ToolStripSeparator)
        Me.SetLogMenuItem(New System.Windows.Forms.ToolStripMenuItem)
        Me.SetTimer(New System.Windows.Forms.Timer(Me._components))
        Me.SetToolTip1(New System.Windows.Forms.ToolTip(Me._components))
        Me.SetLogGrid(New System.Windows.Forms.DataGridView)
        Me.SetSecondarySource(New TristateCheckBox)
        Me.SetTertiarySource(New TristateCheckBox)
        Me.SetFifthSource(New TristateCheckBox)
        Me.SetQuaternarySource(New TristateCheckBox)
        Me.SetPrimarySource(New TristateCheckBox)
        Me.GetMainSplitContainer().Panel1.SuspendLayout()
        Me.GetMainSplitContainer().Panel2.SuspendLayout()
        Me.GetMainSplitContainer().SuspendLayout()
        Me.GetPagingGroup().SuspendLayout()
        Me.GetThreadPanel().SuspendLayout()
        CType(Me.GetDelayUpDown(), System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GetRetryUpDown(), System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GetPageSizeUpDown(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetActionToolStrip().SuspendLayout()
        CType(Me.结束页码NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetLayoutPanel().SuspendLayout()
        Me.GetChapterGroup().SuspendLayout()
        Me.GetContextMenuStrip3().SuspendLayout()
        Me.GetButtonPanel().SuspendLayout()
        Me.GetListPanel().SuspendLayout()
        Me.GetKeywordGroup().SuspendLayout()
        Me.GetKeywordMenu().SuspendLayout()
        Me.GetTargetGroup().SuspendLayout()
        Me.GetThreadGroup().SuspendLayout()
        Me.GetCategoryGroup().SuspendLayout()
        Me.GetFilterGroup().SuspendLayout()
        Me.GetFilterPanel().SuspendLayout()
        CType(Me.喜欢数下限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.喜欢数上限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.点击数上限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.点击数下限NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetOptionsGroup().SuspendLayout()
        CType(Me.GetPageGrid(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetDepthPanel().SuspendLayout()
        Me.GetDepthGroup().SuspendLayout()
        Me.清除ContextMenuStrip.SuspendLayout()
        CType(Me.GetDepthUpDown(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetSourceGroup().SuspendLayout()
        Me.GetLogMenu().SuspendLayout()
        CType(Me.GetLogGrid(), System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainSplitContainer
        '
        Me.GetMainSplitContainer().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetMainSplitContainer().Location = New System.Drawing.Point(0, 0)
        Me.GetMainSplitContainer().Name = StringTable.GetString(-1793884941)
        Me.GetMainSplitContainer().Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MainSplitContainer.Panel1
        '
        Me.GetMainSplitContainer().Panel1.Controls.Add(Me.GetPagingGroup())
        Me.GetMainSplitContainer().Panel1.Controls.Add(Me.GetOptionsGroup())
        '
        'MainSplitContainer.Panel2
        '
        Me.GetMainSplitContainer().Panel2.Controls.Add(Me.GetSourceGroup())
        Me.GetMainSplitContainer().Size = New System.Drawing.Size(794, 490)
        Me.GetMainSplitContainer().SplitterDistance = 292
        Me.GetMainSplitContainer().TabIndex = 1
        '
        'PagingGroup
        '
        Me.GetPagingGroup().Controls.Add(Me.GetSecondarySource())
        Me.GetPagingGroup().Controls.Add(Me.GetTertiarySource())
        Me.GetPagingGroup().Controls.Add(Me.GetFifthSource())
        Me.GetPagingGroup().Controls.Add(Me.GetQuaternarySource())
        Me.GetPagingGroup().Controls.Add(Me.GetPrimarySource())
        Me.GetPagingGroup().Controls.Add(Me.GetRecollectButton())
        Me.GetPagingGroup().Controls.Add(Me.GetThreadPanel())
        Me.GetPagingGroup().Controls.Add(Me.GetPageSizeUpDown())
        Me.GetPagingGroup().Controls.Add(Me.GetPageSizeLabel())
        Me.GetPagingGroup().Controls.Add(Me.GetThreadCountLabel())
        Me.GetPagingGroup().Controls.Add(Me.GetConfigTextBox())
        Me.GetPagingGroup().Controls.Add(Me.GetCommissionLabel())
        Me.GetPagingGroup().Controls.Add(Me.GetActionToolStrip())
        Me.GetPagingGroup().Controls.Add(Me.结束页码NumericUpDown)
        Me.GetPagingGroup().Controls.Add(Me.GetStatusLabel())
        Me.GetPagingGroup().Controls.Add(Me.GetUrlTextBox())
        Me.GetPagingGroup().Controls.Add(Me.GetUrlLabel())
        Me.GetPagingGroup().Controls.Add(Me.GetLayoutPanel())
        Me.GetPagingGroup().Controls.Add(Me.GetFilterGroup())
        Me.GetPagingGroup().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetPagingGroup().Location = New System.Drawing.Point(0, 0)
        Me.GetPagingGroup().Name = StringTable.GetString(-1793881201)
        Me.GetPagingGroup().Size = New System.Drawing.Size(794, 292)
        Me.GetPagingGroup().TabIndex = 2
        Me.GetPagingGroup().TabStop = False
        Me.GetPagingGroup().Text = StringTable.GetString(-1793881234)
        Me.GetPagingGroup().Visible = False
        '
        'RecollectButton
        '
        Me.GetRecollectButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetRecollectButton().Image = LocalizedResources.LoadBitmap33()
        Me.GetRecollectButton().ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetRecollectButton().Location = New System.Drawing.Point(571, 194)
        Me.GetRecollectButton().Name = StringTable.GetString(-1793881223)
        Me.GetRecollectButton().Size = New System.Drawing.Size(89, 27)
        Me.GetRecollectButton().TabIndex = 52
        Me.GetRecollectButton().Text = StringTable.GetString(-1793881252)
        Me.GetRecollectButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetRecollectButton().UseVisualStyleBackColor = True
        Me.GetRecollectButton().Visible = False
        '
        'ThreadPanel
        '
        Me.GetThreadPanel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetThreadPanel().Controls.Add(Me.GetDelayUpDown())
        Me.GetThreadPanel().Controls.Add(Me.GetRetryUpDown())
        Me.GetThreadPanel().Controls.Add(Me.GetPerPageLabel())
        Me.GetThreadPanel().Controls.Add(Me.GetCountLabel())
        Me.GetThreadPanel().Enabled = False
        Me.GetThreadPanel().Location = New System.Drawing.Point(634, 93)
        Me.GetThreadPanel().Name = StringTable.GetString(-1793881299)
        Me.GetThreadPanel().Size = New System.Drawing.Size(157, 21)
        Me.GetThreadPanel().TabIndex = 51
        '
        'DelayUpDown
        '
        Me.GetDelayUpDown().Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.GetDelayUpDown().Location = New System.Drawing.Point(105, 0)
        Me.GetDelayUpDown().Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.GetDelayUpDown().Name = StringTable.GetString(-1793881292)
        Me.GetDelayUpDown().Size = New System.Drawing.Size(48, 21)
        Me.GetDelayUpDown().TabIndex = 1
        '
        'RetryUpDown
        '
        Me.GetRetryUpDown().Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.GetRetryUpDown().Location = New System.Drawing.Point(27, 0)
        Me.GetRetryUpDown().Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.GetRetryUpDown().Name = StringTable.GetString(-1793881363)
        Me.GetRetryUpDown().Size = New System.Drawing.Size(48, 21)
        Me.GetRetryUpDown().TabIndex = 1
        '
        'PerPageLabel
        '
        Me.GetPerPageLabel().AutoSize = True
        Me.GetPerPageLabel().Location = New System.Drawing.Point(81, 4)
        Me.GetPerPageLabel().Name = StringTable.GetString(-1793897691)
        Me.GetPerPageLabel().Size = New System.Drawing.Size(23, 12)
        Me.GetPerPageLabel().TabIndex = 0
        Me.GetPerPageLabel().Text = StringTable.GetString(-1793881402)
        '
        'CountLabel
        '
        Me.GetCountLabel().AutoSize = True
        Me.GetCountLabel().Location = New System.Drawing.Point(3, 4)
        Me.GetCountLabel().Name = StringTable.GetString(-1793898322)
        Me.GetCountLabel().Size = New System.Drawing.Size(23, 12)
        Me.GetCountLabel().TabIndex = 0
        Me.GetCountLabel().Text = StringTable.GetString(-1793881383)
        '
        'PageSizeUpDown
        '
        Me.GetPageSizeUpDown().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPageSizeUpDown().Location = New System.Drawing.Point(634, 140)
        Me.GetPageSizeUpDown().Name = StringTable.GetString(-1793881428)
        Me.GetPageSizeUpDown().Size = New System.Drawing.Size(47, 21)
        Me.GetPageSizeUpDown().TabIndex = 49
        '
        'PageSizeLabel
        '
        Me.GetPageSizeLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPageSizeLabel().AutoSize = True
        Me.GetPageSizeLabel().Location = New System.Drawing.Point(684, 144)
        Me.GetPageSizeLabel().Name = StringTable.GetString(-1793898762)
        Me.GetPageSizeLabel().Size = New System.Drawing.Size(101, 12)
        Me.GetPageSizeLabel().TabIndex = 48
        Me.GetPageSizeLabel().Text = StringTable.GetString(-1793881467)
        '
        'ThreadCountLabel
        '
        Me.GetThreadCountLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetThreadCountLabel().AutoSize = True
        Me.GetThreadCountLabel().Location = New System.Drawing.Point(569, 144)
        Me.GetThreadCountLabel().Name = StringTable.GetString(-1793898089)
        Me.GetThreadCountLabel().Size = New System.Drawing.Size(59, 12)
        Me.GetThreadCountLabel().TabIndex = 48
        Me.GetThreadCountLabel().Text = StringTable.GetString(-1793881490)
        '
        'ConfigTextBox
        '
        Me.GetConfigTextBox().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetConfigTextBox().Location = New System.Drawing.Point(634, 235)
        Me.GetConfigTextBox().Name = StringTable.GetString(-1793881473)
        Me.GetConfigTextBox().Size = New System.Drawing.Size(154, 21)
        Me.GetConfigTextBox().TabIndex = 47
        '
        'CommissionLabel
        '
        Me.GetCommissionLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetCommissionLabel().AutoSize = True
        Me.GetCommissionLabel().Location = New System.Drawing.Point(569, 239)
        Me.GetCommissionLabel().Name = StringTable.GetString(-1793900328)
        Me.GetCommissionLabel().Size = New System.Drawing.Size(59, 12)
        Me.GetCommissionLabel().TabIndex = 46
        Me.GetCommissionLabel().Text = StringTable.GetString(-1793881508)
        '
        'ActionToolStrip
        '
        Me.GetActionToolStrip().Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetActionToolStrip().AutoSize = False
        Me.GetActionToolStrip().Dock = System.Windows.Forms.DockStyle.None
        Me.GetActionToolStrip().GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.GetActionToolStrip().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetExportSplitButton(), Me.GetRefreshButton()})
        Me.GetActionToolStrip().Location = New System.Drawing.Point(566, 259)
        Me.GetActionToolStrip().Name = StringTable.GetString(-1793890676)
        Me.GetActionToolStrip().Size = New System.Drawing.Size(222, 27)
        Me.GetActionToolStrip().TabIndex = 42
        Me.GetActionToolStrip().Text = StringTable.GetString(-1793890676)
        '
        'ExportSplitButton
        '
        Me.GetExportSplitButton().DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetOpenMenuItem(), Me.GetSaveMenuItem(), Me.GetMenuSeparator(), Me.GetExitMenuItem()})
        Me.GetExportSplitButton().Image = LocalizedResources.LoadBitmap05()
        Me.GetExportSplitButton().ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GetExportSplitButton().Name = StringTable.GetString(-1793890214)
        Me.GetExportSplitButton().Size = New System.Drawing.Size(100, 24)
        Me.GetExportSplitButton().Text = StringTable.GetString(-1793881555)
        '
        'OpenMenuItem
        '
        Me.GetOpenMenuItem().Image = LocalizedResources.LoadBitmap05()
        Me.GetOpenMenuItem().Name = StringTable.GetString(-1793881538)
        Me.GetOpenMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetOpenMenuItem().Text = StringTable.GetString(-1793880597)
        Me.GetOpenMenuItem().Visible = False
        '
        'SaveMenuItem
        '
        Me.GetSaveMenuItem().Image = LocalizedResources.LoadBitmap19()
        Me.GetSaveMenuItem().Name = StringTable.GetString(-1793880628)
        Me.GetSaveMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetSaveMenuItem().Text = StringTable.GetString(-1793880645)
        '
        'MenuSeparator
        '
        Me.GetMenuSeparator().Name = StringTable.GetString(-1793889216)
        Me.GetMenuSeparator().Size = New System.Drawing.Size(161, 6)
        '
        'ExitMenuItem
        '
        Me.GetExitMenuItem().Image = LocalizedResources.LoadBitmap42()
        Me.GetExitMenuItem().Name = StringTable.GetString(-1793880674)
        Me.GetExitMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetExitMenuItem().Text = StringTable.GetString(-1793880763)
        '
        'RefreshButton
        '
        Me.GetRefreshButton().Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.GetRefreshButton().Image = LocalizedResources.LoadBitmap37()
        Me.GetRefreshButton().ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GetRefreshButton().Name = StringTable.GetString(-1793880792)
        Me.GetRefreshButton().Size = New System.Drawing.Size(52, 24)
        Me.GetRefreshButton().Text = StringTable.GetString(-1793880803)
        '
        '结束页码NumericUpDown
        '
        Me.结束页码NumericUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.结束页码NumericUpDown.Location = New System.Drawing.Point(634, 20)
        Me.结束页码NumericUpDown.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.结束页码NumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.结束页码NumericUpDown.Name = StringTable.GetString(-1793880816)
        Me.结束页码NumericUpDown.Size = New System.Drawing.Size(154, 21)
        Me.结束页码NumericUpDown.TabIndex = 30
        Me.结束页码NumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'StatusLabel
        '
        Me.GetStatusLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetStatusLabel().AutoSize = True
        Me.GetStatusLabel().Location = New System.Drawing.Point(569, 24)
        Me.GetStatusLabel().Name = StringTable.GetString(-1793900272)
        Me.GetStatusLabel().Size = New System.Drawing.Size(59, 12)
        Me.GetStatusLabel().TabIndex = 29
        Me.GetStatusLabel().Text = StringTable.GetString(-1793880887)
        '
        'UrlTextBox
        '
        Me.GetUrlTextBox().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetUrlTextBox().Location = New System.Drawing.Point(634, 47)
        Me.GetUrlTextBox().Name = StringTable.GetString(-1793880870)
        Me.GetUrlTextBox().Size = New System.Drawing.Size(154, 21)
        Me.GetUrlTextBox().TabIndex = 34
        Me.GetUrlTextBox().Visible = False
        '
        'UrlLabel
        '
        Me.GetUrlLabel().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetUrlLabel().AutoSize = True
        Me.GetUrlLabel().Location = New System.Drawing.Point(581, 51)
        Me.GetUrlLabel().Name = StringTable.GetString(-1793900354)
        Me.GetUrlLabel().Size = New System.Drawing.Size(47, 12)
        Me.GetUrlLabel().TabIndex = 29
        Me.GetUrlLabel().Text = StringTable.GetString(-1793880899)
        Me.GetUrlLabel().Visible = False
        '
        'LayoutPanel
        '
        Me.GetLayoutPanel().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLayoutPanel().ColumnCount = 3
        Me.GetLayoutPanel().ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.GetLayoutPanel().ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.GetLayoutPanel().ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.GetLayoutPanel().Controls.Add(Me.GetChapterGroup(), 0, 0)
        Me.GetLayoutPanel().Controls.Add(Me.GetListPanel(), 2, 0)
        Me.GetLayoutPanel().Controls.Add(Me.GetCategoryGroup(), 1, 0)
        Me.GetLayoutPanel().Location = New System.Drawing.Point(6, 20)
        Me.GetLayoutPanel().Name = StringTable.GetString(-1793880948)
        Me.GetLayoutPanel().RowCount = 1
        Me.GetLayoutPanel().RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.GetLayoutPanel().Size = New System.Drawing.Size(557, 266)
        Me.GetLayoutPanel().TabIndex = 41
        '
        'ChapterGroup
        '
        Me.GetChapterGroup().Controls.Add(Me.GetChapterTree())
        Me.GetChapterGroup().Controls.Add(Me.GetButtonPanel())
        Me.GetChapterGroup().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetChapterGroup().Location = New System.Drawing.Point(3, 3)
        Me.GetChapterGroup().Name = StringTable.GetString(-1793880989)
        Me.GetChapterGroup().Size = New System.Drawing.Size(179, 260)
        Me.GetChapterGroup().TabIndex = 39
        Me.GetChapterGroup().TabStop = False
        Me.GetChapterGroup().Text = StringTable.GetString(-1793880973)
        '
        'ChapterTree
        '
        Me.GetChapterTree().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetChapterTree().ContextMenuStrip = Me.GetContextMenuStrip3()
        Me.GetChapterTree().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetChapterTree().DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.GetChapterTree().FullRowSelect = True
        Me.GetChapterTree().HideSelection = False
        Me.GetChapterTree().HotTracking = True
        Me.GetChapterTree().ItemHeight = 18
        Me.GetChapterTree().Location = New System.Drawing.Point(3, 17)
        Me.GetChapterTree().Name = StringTable.GetString(-1793881022)
        Me.GetChapterTree().PathSeparator = StringTable.GetString(-1793912127)
        Me.GetChapterTree().Size = New System.Drawing.Size(173, 205)
        Me.GetChapterTree().TabIndex = 38
        '
        'ContextMenuStrip3
        '
        Me.GetContextMenuStrip3().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetRetryMenuItem()})
        Me.GetContextMenuStrip3().Name = StringTable.GetString(-1793881055)
        Me.GetContextMenuStrip3().Size = New System.Drawing.Size(141, 26)
        '
        'RetryMenuItem
        '
        Me.GetRetryMenuItem().Name = StringTable.GetString(-1793881079)
        Me.GetRetryMenuItem().Size = New System.Drawing.Size(140, 22)
        Me.GetRetryMenuItem().Text = StringTable.GetString(-1793880076)
        '
        'ButtonPanel
        '
        Me.GetButtonPanel().Controls.Add(Me.GetStopButton())
        Me.GetButtonPanel().Controls.Add(Me.GetBrowseButton())
        Me.GetButtonPanel().Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GetButtonPanel().Location = New System.Drawing.Point(3, 222)
        Me.GetButtonPanel().Name = StringTable.GetString(-1793900237)
        Me.GetButtonPanel().Size = New System.Drawing.Size(173, 35)
        Me.GetButtonPanel().TabIndex = 0
        '
        'StopButton
        '
        Me.GetStopButton().Image = LocalizedResources.LoadBitmap06()
        Me.GetStopButton().ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetStopButton().Location = New System.Drawing.Point(3, 6)
        Me.GetStopButton().Name = StringTable.GetString(-1793880125)
        Me.GetStopButton().Size = New System.Drawing.Size(78, 23)
        Me.GetStopButton().TabIndex = 27
        Me.GetStopButton().Text = StringTable.GetString(-1793880146)
        Me.GetStopButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetStopButton().UseVisualStyleBackColor = True
        '
        'BrowseButton
        '
        Me.GetBrowseButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetBrowseButton().Image = LocalizedResources.LoadBitmap14()
        Me.GetBrowseButton().ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetBrowseButton().Location = New System.Drawing.Point(113, 6)
        Me.GetBrowseButton().Name = StringTable.GetString(-1793880157)
        Me.GetBrowseButton().Size = New System.Drawing.Size(57, 23)
        Me.GetBrowseButton().TabIndex = 36
        Me.GetBrowseButton().Text = StringTable.GetString(-1793880183)
        Me.GetBrowseButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetBrowseButton().UseVisualStyleBackColor = True
        '
        'ListPanel
        '
        Me.GetListPanel().Controls.Add(Me.GetKeywordGroup())
        Me.GetListPanel().Controls.Add(Me.GetTargetGroup())
        Me.GetListPanel().Controls.Add(Me.GetThreadGroup())
        Me.GetListPanel().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetListPanel().Location = New System.Drawing.Point(373, 3)
        Me.GetListPanel().Name = StringTable.GetString(-1793880164)
        Me.GetListPanel().Size = New System.Drawing.Size(181, 260)
        Me.GetListPanel().TabIndex = 2
        '
        'KeywordGroup
        '
        Me.GetKeywordGroup().Controls.Add(Me.GetKeywordListBox())
        Me.GetKeywordGroup().Controls.Add(Me.GetAddKeywordButton())
        Me.GetKeywordGroup().Controls.Add(Me.GetKeywordEntryTextBox())
        Me.GetKeywordGroup().Controls.Add(Me.GetKeywordLabel())
        Me.GetKeywordGroup().Location = New System.Drawing.Point(0, 46)
        Me.GetKeywordGroup().Name = StringTable.GetString(-1793880175)
        Me.GetKeywordGroup().Size = New System.Drawing.Size(181, 214)
        Me.GetKeywordGroup().TabIndex = 8
        Me.GetKeywordGroup().TabStop = False
        Me.GetKeywordGroup().Text = StringTable.GetString(-1793909690)
        Me.GetKeywordGroup().Visible = False
        '
        'KeywordListBox
        '
        Me.GetKeywordListBox().AllowDrop = True
        Me.GetKeywordListBox().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetKeywordListBox().ContextMenuStrip = Me.GetKeywordMenu()
        Me.GetKeywordListBox().FormattingEnabled = True
        Me.GetKeywordListBox().ItemHeight = 12
        Me.GetKeywordListBox().Location = New System.Drawing.Point(6, 41)
        Me.GetKeywordListBox().Name = StringTable.GetString(-1793880208)
        Me.GetKeywordListBox().Size = New System.Drawing.Size(169, 160)
        Me.GetKeywordListBox().TabIndex = 3
        '
        'KeywordMenu
        '
        Me.GetKeywordMenu().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetClearKeywordsMenuItem(), Me.GetKeywordMenuSeparator(), Me.GetRemoveKeywordMenuItem()})
        Me.GetKeywordMenu().Name = StringTable.GetString(-1793880233)
        Me.GetKeywordMenu().Size = New System.Drawing.Size(141, 54)
        '
        'ClearKeywordsMenuItem
        '
        Me.GetClearKeywordsMenuItem().Name = StringTable.GetString(-1793880257)
        Me.GetClearKeywordsMenuItem().Size = New System.Drawing.Size(140, 22)
        Me.GetClearKeywordsMenuItem().Text = StringTable.GetString(-1793880338)
        '
        'KeywordMenuSeparator
        '
        Me.GetKeywordMenuSeparator().Name = StringTable.GetString(-1793889882)
        Me.GetKeywordMenuSeparator().Size = New System.Drawing.Size(137, 6)
        '
        'RemoveKeywordMenuItem
        '
        Me.GetRemoveKeywordMenuItem().Name = StringTable.GetString(-1793880331)
        Me.GetRemoveKeywordMenuItem().Size = New System.Drawing.Size(140, 22)
        Me.GetRemoveKeywordMenuItem().Text = StringTable.GetString(-1793880416)
        '
        'AddKeywordButton
        '
        Me.GetAddKeywordButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetAddKeywordButton().Image = LocalizedResources.LoadBitmap01()
        Me.GetAddKeywordButton().Location = New System.Drawing.Point(123, 13)
        Me.GetAddKeywordButton().Name = StringTable.GetString(-1793880433)
        Me.GetAddKeywordButton().Size = New System.Drawing.Size(55, 23)
        Me.GetAddKeywordButton().TabIndex = 2
        Me.GetAddKeywordButton().Text = StringTable.GetString(-1793880472)
        Me.GetAddKeywordButton().TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.GetAddKeywordButton().UseVisualStyleBackColor = True
        '
        'KeywordEntryTextBox
        '
        Me.GetKeywordEntryTextBox().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetKeywordEntryTextBox().Location = New System.Drawing.Point(33, 14)
        Me.GetKeywordEntryTextBox().Name = StringTable.GetString(-1793880477)
        Me.GetKeywordEntryTextBox().Size = New System.Drawing.Size(87, 21)
        Me.GetKeywordEntryTextBox().TabIndex = 1
        '
        'KeywordLabel
        '
        Me.GetKeywordLabel().AutoSize = True
        Me.GetKeywordLabel().Location = New System.Drawing.Point(6, 18)
        Me.GetKeywordLabel().Name = StringTable.GetString(-1793898253)
        Me.GetKeywordLabel().Size = New System.Drawing.Size(29, 12)
        Me.GetKeywordLabel().TabIndex = 0
        Me.GetKeywordLabel().Text = StringTable.GetString(-1793880482)
        '
        'TargetGroup
        '
        Me.GetTargetGroup().Controls.Add(Me.GetProgressLabel())
        Me.GetTargetGroup().Controls.Add(Me.GetSiteTree())
        Me.GetTargetGroup().Controls.Add(Me.GetFilterTextBox())
        Me.GetTargetGroup().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetTargetGroup().Location = New System.Drawing.Point(0, 46)
        Me.GetTargetGroup().Name = StringTable.GetString(-1793880495)
        Me.GetTargetGroup().Size = New System.Drawing.Size(181, 214)
        Me.GetTargetGroup().TabIndex = 28
        Me.GetTargetGroup().TabStop = False
        Me.GetTargetGroup().Text = StringTable.GetString(-1793880528)
        '
        'ProgressLabel
        '
        Me.GetProgressLabel().Anchor = CType(System.Windows.Forms.AnchorStyles.Top, System.Windows.Forms.AnchorStyles)
        Me.GetProgressLabel().Image = CType(resources.GetObject(StringTable.GetString(-1793880569)), System.Drawing.Image)
        Me.GetProgressLabel().ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GetProgressLabel().Location = New System.Drawing.Point(31, 63)
        Me.GetProgressLabel().Name = StringTable.GetString(-1793879556)
        Me.GetProgressLabel().Size = New System.Drawing.Size(118, 23)
        Me.GetProgressLabel().TabIndex = 7
        Me.GetProgressLabel().Text = StringTable.GetString(-1793879611)
        Me.GetProgressLabel().TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetProgressLabel().Visible = False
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
        Me.GetSiteTree().Name = StringTable.GetString(-1793879634)
        Me.GetSiteTree().PathSeparator = StringTable.GetString(-1793912127)
        Me.GetSiteTree().Size = New System.Drawing.Size(175, 173)
        Me.GetSiteTree().TabIndex = 3
        '
        'FilterTextBox
        '
        Me.GetFilterTextBox().BackColor = System.Drawing.SystemColors.Window
        Me.GetFilterTextBox().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetFilterTextBox().Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GetFilterTextBox().Location = New System.Drawing.Point(3, 190)
        Me.GetFilterTextBox().Name = StringTable.GetString(-1793879667)
        Me.GetFilterTextBox().ReadOnly = True
        Me.GetFilterTextBox().Size = New System.Drawing.Size(175, 21)
        Me.GetFilterTextBox().TabIndex = 4
        '
        'ThreadGroup
        '
        Me.GetThreadGroup().Controls.Add(Me.采集网站ComboBox)
        Me.GetThreadGroup().Controls.Add(Me.GetStartButton())
        Me.GetThreadGroup().Dock = System.Windows.Forms.DockStyle.Top
        Me.GetThreadGroup().Location = New System.Drawing.Point(0, 0)
        Me.GetThreadGroup().Name = StringTable.GetString(-1793879662)
        Me.GetThreadGroup().Size = New System.Drawing.Size(181, 46)
        Me.GetThreadGroup().TabIndex = 40
        Me.GetThreadGroup().TabStop = False
        Me.GetThreadGroup().Text = StringTable.GetString(-1793857666)
        '
        '采集网站ComboBox
        '
        Me.采集网站ComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.采集网站ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.采集网站ComboBox.FormattingEnabled = True
        Me.采集网站ComboBox.Items.AddRange(New Object() {StringTable.GetString(-1793909634), StringTable.GetString(-1793914011), StringTable.GetString(-1793909690)})
        Me.采集网站ComboBox.Location = New System.Drawing.Point(8, 20)
        Me.采集网站ComboBox.Name = StringTable.GetString(-1793879710)
        Me.采集网站ComboBox.Size = New System.Drawing.Size(98, 20)
        Me.采集网站ComboBox.TabIndex = 25
        '
        'StartButton
        '
        Me.GetStartButton().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetStartButton().Location = New System.Drawing.Point(112, 19)
        Me.GetStartButton().Name = StringTable.GetString(-1793879743)
        Me.GetStartButton().Size = New System.Drawing.Size(63, 23)
        Me.GetStartButton().TabIndex = 27
        Me.GetStartButton().Text = StringTable.GetString(-1793879772)
        Me.GetStartButton().UseVisualStyleBackColor = True
        '
        'CategoryGroup
        '
        Me.GetCategoryGroup().Controls.Add(Me.GetThreadLabel())
        Me.GetCategoryGroup().Controls.Add(Me.GetRuleTree())
        Me.GetCategoryGroup().Controls.Add(Me.GetKeywordTextBox())
        Me.GetCategoryGroup().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetCategoryGroup().Location = New System.Drawing.Point(188, 3)
        Me.GetCategoryGroup().Name = StringTable.GetString(-1793884374)
        Me.GetCategoryGroup().Size = New System.Drawing.Size(179, 260)
        Me.GetCategoryGroup().TabIndex = 37
        Me.GetCategoryGroup().TabStop = False
        Me.GetCategoryGroup().Text = StringTable.GetString(-1793879749)
        '
        'ThreadLabel
        '
        Me.GetThreadLabel().Anchor = CType(System.Windows.Forms.AnchorStyles.Top, System.Windows.Forms.AnchorStyles)
        Me.GetThreadLabel().Image = CType(resources.GetObject(StringTable.GetString(-1793879798)), System.Drawing.Image)
        Me.GetThreadLabel().ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GetThreadLabel().Location = New System.Drawing.Point(30, 78)
        Me.GetThreadLabel().Name = StringTable.GetString(-1793879833)
        Me.GetThreadLabel().Size = New System.Drawing.Size(118, 23)
        Me.GetThreadLabel().TabIndex = 6
        Me.GetThreadLabel().Text = StringTable.GetString(-1793879611)
        Me.GetThreadLabel().TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetThreadLabel().Visible = False
        '
        'RuleTree
        '
        Me.GetRuleTree().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetRuleTree().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetRuleTree().DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.GetRuleTree().FullRowSelect = True
        Me.GetRuleTree().HideSelection = False
        Me.GetRuleTree().HotTracking = True
        Me.GetRuleTree().ItemHeight = 18
        Me.GetRuleTree().Location = New System.Drawing.Point(3, 17)
        Me.GetRuleTree().Name = StringTable.GetString(-1793879864)
        Me.GetRuleTree().PathSeparator = StringTable.GetString(-1793912127)
        Me.GetRuleTree().Size = New System.Drawing.Size(173, 219)
        Me.GetRuleTree().TabIndex = 4
        '
        'KeywordTextBox
        '
        Me.GetKeywordTextBox().BackColor = System.Drawing.SystemColors.Window
        Me.GetKeywordTextBox().BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GetKeywordTextBox().Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GetKeywordTextBox().Location = New System.Drawing.Point(3, 236)
        Me.GetKeywordTextBox().Name = StringTable.GetString(-1793879889)
        Me.GetKeywordTextBox().ReadOnly = True
        Me.GetKeywordTextBox().Size = New System.Drawing.Size(173, 21)
        Me.GetKeywordTextBox().TabIndex = 5
        Me.GetKeywordTextBox().Tag = "new"
        '
        'FilterGroup
        '
        Me.GetFilterGroup().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetFilterGroup().Controls.Add(Me.GetFilterPanel())
        Me.GetFilterGroup().Location = New System.Drawing.Point(6, 20)
        Me.GetFilterGroup().Name = StringTable.GetString(-1793879924)
        Me.GetFilterGroup().Size = New System.Drawing.Size(557, 266)
        Me.GetFilterGroup().TabIndex = 53
        Me.GetFilterGroup().TabStop = False
        Me.GetFilterGroup().Visible = False
        '
        'FilterPanel
        '
        Me.GetFilterPanel().Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GetFilterPanel().Controls.Add(Me.喜欢数下限NumericUpDown)
        Me.GetFilterPanel().Controls.Add(Me.Label18)
        Me.GetFilterPanel().Controls.Add(Me.Label19)
        Me.GetFilterPanel().Controls.Add(Me.喜欢数上限NumericUpDown)
        Me.GetFilterPanel().Controls.Add(Me.点击数上限NumericUpDown)
        Me.GetFilterPanel().Controls.Add(Me.点击数下限NumericUpDown)
        Me.GetFilterPanel().Controls.Add(Me.Label17)
        Me.GetFilterPanel().Controls.Add(Me.Label16)
        Me.GetFilterPanel().Location = New System.Drawing.Point(6, 14)
        Me.GetFilterPanel().Name = StringTable.GetString(-1793900502)
        Me.GetFilterPanel().Size = New System.Drawing.Size(215, 246)
        Me.GetFilterPanel().TabIndex = 0
        '
        '喜欢数下限NumericUpDown
        '
        Me.喜欢数下限NumericUpDown.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.喜欢数下限NumericUpDown.Location = New System.Drawing.Point(68, 31)
        Me.喜欢数下限NumericUpDown.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.喜欢数下限NumericUpDown.Name = StringTable.GetString(-1793879917)
        Me.喜欢数下限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.喜欢数下限NumericUpDown.TabIndex = 33
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(0, 35)
        Me.Label18.Name = StringTable.GetString(-1793898863)
        Me.Label18.Size = New System.Drawing.Size(71, 12)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = StringTable.GetString(-1793879994)
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(133, 35)
        Me.Label19.Name = StringTable.GetString(-1793898794)
        Me.Label19.Size = New System.Drawing.Size(11, 12)
        Me.Label19.TabIndex = 31
        Me.Label19.Text = StringTable.GetString(-1793912127)
        '
        '喜欢数上限NumericUpDown
        '
        Me.喜欢数上限NumericUpDown.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.喜欢数上限NumericUpDown.Location = New System.Drawing.Point(148, 31)
        Me.喜欢数上限NumericUpDown.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.喜欢数上限NumericUpDown.Name = StringTable.GetString(-1793879983)
        Me.喜欢数上限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.喜欢数上限NumericUpDown.TabIndex = 34
        '
        '点击数上限NumericUpDown
        '
        Me.点击数上限NumericUpDown.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.点击数上限NumericUpDown.Location = New System.Drawing.Point(148, 4)
        Me.点击数上限NumericUpDown.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.点击数上限NumericUpDown.Name = StringTable.GetString(-1793880060)
        Me.点击数上限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.点击数上限NumericUpDown.TabIndex = 30
        '
        '点击数下限NumericUpDown
        '
        Me.点击数下限NumericUpDown.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.点击数下限NumericUpDown.Location = New System.Drawing.Point(68, 4)
        Me.点击数下限NumericUpDown.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.点击数下限NumericUpDown.Name = StringTable.GetString(-1793879041)
        Me.点击数下限NumericUpDown.Size = New System.Drawing.Size(61, 21)
        Me.点击数下限NumericUpDown.TabIndex = 29
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(133, 8)
        Me.Label17.Name = StringTable.GetString(-1793898970)
        Me.Label17.Size = New System.Drawing.Size(11, 12)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = StringTable.GetString(-1793912127)
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(0, 8)
        Me.Label16.Name = StringTable.GetString(-1793898564)
        Me.Label16.Size = New System.Drawing.Size(71, 12)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = StringTable.GetString(-1793879086)
        '
        'OptionsGroup
        '
        Me.GetOptionsGroup().Controls.Add(Me.GetPageGrid())
        Me.GetOptionsGroup().Controls.Add(Me.GetDividerLabel())
        Me.GetOptionsGroup().Controls.Add(Me.GetDepthPanel())
        Me.GetOptionsGroup().Controls.Add(Me.GetMainSplitter())
        Me.GetOptionsGroup().Controls.Add(Me.GetConfigTree())
        Me.GetOptionsGroup().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetOptionsGroup().Location = New System.Drawing.Point(0, 0)
        Me.GetOptionsGroup().Name = StringTable.GetString(-1793879107)
        Me.GetOptionsGroup().Size = New System.Drawing.Size(794, 292)
        Me.GetOptionsGroup().TabIndex = 1
        Me.GetOptionsGroup().TabStop = False
        Me.GetOptionsGroup().Text = StringTable.GetString(-1793879140)
        '
        'PageGrid
        '
        Me.GetPageGrid().AllowUserToAddRows = False
        Me.GetPageGrid().AllowUserToDeleteRows = False
        Me.GetPageGrid().AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Gray
        Me.GetPageGrid().AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.GetPageGrid().AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GetPageGrid().BackgroundColor = System.Drawing.Color.White
        Me.GetPageGrid().CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font(StringTable.GetString(-1793879149), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetPageGrid().ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.GetPageGrid().Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GetSeqColumn(), Me.GetKeywordColumn(), Me.GetAdWordColumn(), Me.GetOriginalTitleColumn(), Me.GetResultCountColumn(), Me.GetCardColumn(), Me.GetProgressColumn(), Me.GetStopColumn()})
        Me.GetPageGrid().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetPageGrid().GridColor = System.Drawing.Color.LightGray
        Me.GetPageGrid().Location = New System.Drawing.Point(172, 17)
        Me.GetPageGrid().MultiSelect = False
        Me.GetPageGrid().Name = StringTable.GetString(-1793879194)
        Me.GetPageGrid().RowHeadersVisible = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Gray
        Me.GetPageGrid().RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.GetPageGrid().RowTemplate.Height = 30
        Me.GetPageGrid().SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GetPageGrid().Size = New System.Drawing.Size(504, 272)
        Me.GetPageGrid().TabIndex = 0
        '
        'SeqColumn
        '
        Me.GetSeqColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetSeqColumn().FillWeight = 7.0!
        Me.GetSeqColumn().HeaderText = StringTable.GetString(-1793879203)
        Me.GetSeqColumn().MinimumWidth = 10
        Me.GetSeqColumn().Name = StringTable.GetString(-1793885325)
        Me.GetSeqColumn().Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GetSeqColumn().Width = 40
        '
        'KeywordColumn
        '
        Me.GetKeywordColumn().FillWeight = 25.0!
        Me.GetKeywordColumn().HeaderText = StringTable.GetString(-1793879216)
        Me.GetKeywordColumn().Name = StringTable.GetString(-1793857666)
        Me.GetKeywordColumn().ReadOnly = True
        '
        'AdWordColumn
        '
        Me.GetAdWordColumn().FillWeight = 25.0!
        Me.GetAdWordColumn().HeaderText = StringTable.GetString(-1793857715)
        Me.GetAdWordColumn().Name = StringTable.GetString(-1793857715)
        Me.GetAdWordColumn().ReadOnly = True
        '
        'OriginalTitleColumn
        '
        Me.GetOriginalTitleColumn().FillWeight = 25.0!
        Me.GetOriginalTitleColumn().HeaderText = StringTable.GetString(-1793857700)
        Me.GetOriginalTitleColumn().Name = StringTable.GetString(-1793857700)
        Me.GetOriginalTitleColumn().ReadOnly = True
        '
        'ResultCountColumn
        '
        Me.GetResultCountColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetResultCountColumn().FillWeight = 16.0!
        Me.GetResultCountColumn().HeaderText = StringTable.GetString(-1793879257)
        Me.GetResultCountColumn().Name = StringTable.GetString(-1793857709)
        Me.GetResultCountColumn().ReadOnly = True
        Me.GetResultCountColumn().Width = 80
        '
        'CardColumn
        '
        Me.GetCardColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetCardColumn().HeaderText = ""
        Me.GetCardColumn().Name = StringTable.GetString(-1793909660)
        Me.GetCardColumn().Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GetCardColumn().SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.GetCardColumn().Width = 22
        '
        'ProgressColumn
        '
        Me.GetProgressColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetProgressColumn().FillWeight = 10.20531!
        Me.GetProgressColumn().HeaderText = StringTable.GetString(-1793879242)
        Me.GetProgressColumn().Name = StringTable.GetString(-1793909615)
        Me.GetProgressColumn().ReadOnly = True
        Me.GetProgressColumn().Width = 80
        '
        'StopColumn
        '
        Me.GetStopColumn().AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.GetStopColumn().HeaderText = StringTable.GetString(-1793885320)
        Me.GetStopColumn().Name = StringTable.GetString(-1793885320)
        Me.GetStopColumn().Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GetStopColumn().Width = 40
        '
        'DividerLabel
        '
        Me.GetDividerLabel().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetDividerLabel().Image = LocalizedResources.LoadBitmap38()
        Me.GetDividerLabel().Location = New System.Drawing.Point(676, 17)
        Me.GetDividerLabel().Name = StringTable.GetString(-1793898123)
        Me.GetDividerLabel().Size = New System.Drawing.Size(4, 272)
        Me.GetDividerLabel().TabIndex = 5
        '
        'DepthPanel
        '
        Me.GetDepthPanel().Controls.Add(Me.GetDepthGroup())
        Me.GetDepthPanel().Controls.Add(Me.GetAddDepthButton())
        Me.GetDepthPanel().Controls.Add(Me.GetLowerRadioButton())
        Me.GetDepthPanel().Controls.Add(Me.GetUpperRadioButton())
        Me.GetDepthPanel().Controls.Add(Me.GetDepthUpDown())
        Me.GetDepthPanel().Controls.Add(Me.GetDepthLabel())
        Me.GetDepthPanel().Controls.Add(Me.GetDepthCheckBox())
        Me.GetDepthPanel().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetDepthPanel().Location = New System.Drawing.Point(680, 17)
        Me.GetDepthPanel().Name = StringTable.GetString(-1793879291)
        Me.GetDepthPanel().Size = New System.Drawing.Size(111, 272)
        Me.GetDepthPanel().TabIndex = 3
        Me.GetDepthPanel().Visible = False
        '
        'DepthGroup
        '
        Me.GetDepthGroup().Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetDepthGroup().Controls.Add(Me.GetDepthListBox())
        Me.GetDepthGroup().Location = New System.Drawing.Point(4, 96)
        Me.GetDepthGroup().Name = StringTable.GetString(-1793900288)
        Me.GetDepthGroup().Size = New System.Drawing.Size(105, 173)
        Me.GetDepthGroup().TabIndex = 5
        Me.GetDepthGroup().TabStop = False
        Me.GetDepthGroup().Text = StringTable.GetString(-1793879314)
        '
        'DepthListBox
        '
        Me.GetDepthListBox().ContextMenuStrip = Me.清除ContextMenuStrip
        Me.GetDepthListBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetDepthListBox().DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.GetDepthListBox().FormattingEnabled = True
        Me.GetDepthListBox().ItemHeight = 16
        Me.GetDepthListBox().Location = New System.Drawing.Point(3, 17)
        Me.GetDepthListBox().Name = StringTable.GetString(-1793879325)
        Me.GetDepthListBox().SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.GetDepthListBox().Size = New System.Drawing.Size(99, 153)
        Me.GetDepthListBox().TabIndex = 0
        '
        '清除ContextMenuStrip
        '
        Me.清除ContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.清除RToolStripMenuItem})
        Me.清除ContextMenuStrip.Name = StringTable.GetString(-1793879354)
        Me.清除ContextMenuStrip.Size = New System.Drawing.Size(117, 26)
        '
        '清除RToolStripMenuItem
        '
        Me.清除RToolStripMenuItem.Name = StringTable.GetString(-1793879367)
        Me.清除RToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.清除RToolStripMenuItem.Text = StringTable.GetString(-1793879448)
        '
        'AddDepthButton
        '
        Me.GetAddDepthButton().Location = New System.Drawing.Point(19, 67)
        Me.GetAddDepthButton().Name = StringTable.GetString(-1793898376)
        Me.GetAddDepthButton().Size = New System.Drawing.Size(75, 23)
        Me.GetAddDepthButton().TabIndex = 4
        Me.GetAddDepthButton().Text = StringTable.GetString(-1793880472)
        Me.GetAddDepthButton().UseVisualStyleBackColor = True
        '
        'LowerRadioButton
        '
        Me.GetLowerRadioButton().AutoSize = True
        Me.GetLowerRadioButton().Location = New System.Drawing.Point(61, 45)
        Me.GetLowerRadioButton().Name = StringTable.GetString(-1793855296)
        Me.GetLowerRadioButton().Size = New System.Drawing.Size(47, 16)
        Me.GetLowerRadioButton().TabIndex = 3
        Me.GetLowerRadioButton().Text = StringTable.GetString(-1793879429)
        Me.GetLowerRadioButton().UseVisualStyleBackColor = True
        '
        'UpperRadioButton
        '
        Me.GetUpperRadioButton().AutoSize = True
        Me.GetUpperRadioButton().Checked = True
        Me.GetUpperRadioButton().Location = New System.Drawing.Point(61, 25)
        Me.GetUpperRadioButton().Name = StringTable.GetString(-1793855214)
        Me.GetUpperRadioButton().Size = New System.Drawing.Size(47, 16)
        Me.GetUpperRadioButton().TabIndex = 3
        Me.GetUpperRadioButton().TabStop = True
        Me.GetUpperRadioButton().Text = StringTable.GetString(-1793879474)
        Me.GetUpperRadioButton().UseVisualStyleBackColor = True
        '
        'DepthUpDown
        '
        Me.GetDepthUpDown().Location = New System.Drawing.Point(19, 33)
        Me.GetDepthUpDown().Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.GetDepthUpDown().Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.GetDepthUpDown().Name = StringTable.GetString(-1793885134)
        Me.GetDepthUpDown().Size = New System.Drawing.Size(38, 21)
        Me.GetDepthUpDown().TabIndex = 2
        Me.GetDepthUpDown().Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DepthLabel
        '
        Me.GetDepthLabel().AutoSize = True
        Me.GetDepthLabel().Location = New System.Drawing.Point(2, 37)
        Me.GetDepthLabel().Name = StringTable.GetString(-1793898188)
        Me.GetDepthLabel().Size = New System.Drawing.Size(17, 12)
        Me.GetDepthLabel().TabIndex = 1
        Me.GetDepthLabel().Text = StringTable.GetString(-1793879487)
        '
        'DepthCheckBox
        '
        Me.GetDepthCheckBox().AutoSize = True
        Me.GetDepthCheckBox().Location = New System.Drawing.Point(6, 5)
        Me.GetDepthCheckBox().Name = StringTable.GetString(-1793888689)
        Me.GetDepthCheckBox().Size = New System.Drawing.Size(72, 16)
        Me.GetDepthCheckBox().TabIndex = 0
        Me.GetDepthCheckBox().Text = StringTable.GetString(-1793909460)
        Me.GetDepthCheckBox().UseVisualStyleBackColor = True
        '
        'MainSplitter
        '
        Me.GetMainSplitter().Location = New System.Drawing.Point(169, 17)
        Me.GetMainSplitter().Name = StringTable.GetString(-1793879462)
        Me.GetMainSplitter().Size = New System.Drawing.Size(3, 272)
        Me.GetMainSplitter().TabIndex = 2
        Me.GetMainSplitter().TabStop = False
        '
        'ConfigTree
        '
        Me.GetConfigTree().Dock = System.Windows.Forms.DockStyle.Left
        Me.GetConfigTree().DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll
        Me.GetConfigTree().HideSelection = False
        Me.GetConfigTree().HotTracking = True
        Me.GetConfigTree().ItemHeight = 19
        Me.GetConfigTree().Location = New System.Drawing.Point(3, 17)
        Me.GetConfigTree().Name = StringTable.GetString(-1793879510)
        TreeNode1.Name = StringTable.GetString(-1793879543)
        TreeNode1.Text = StringTable.GetString(-1793881127)
        TreeNode2.Name = StringTable.GetString(-1793879549)
        TreeNode2.Text = StringTable.GetString(-1793881184)
        Me.GetConfigTree().Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Me.GetConfigTree().Size = New System.Drawing.Size(166, 272)
        Me.GetConfigTree().TabIndex = 1
        '
        'SourceGroup
        '
        Me.GetSourceGroup().Controls.Add(Me.GetLogGrid())
        Me.GetSourceGroup().Controls.Add(Me.GetLogTextBox())
        Me.GetSourceGroup().Controls.Add(Me.GetLogDividerLabel())
        Me.GetSourceGroup().Controls.Add(Me.GetLogSplitter())
        Me.GetSourceGroup().Controls.Add(Me.GetLogListBox())
        Me.GetSourceGroup().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetSourceGroup().Location = New System.Drawing.Point(0, 0)
        Me.GetSourceGroup().Name = StringTable.GetString(-1793879529)
        Me.GetSourceGroup().Size = New System.Drawing.Size(794, 194)
        Me.GetSourceGroup().TabIndex = 0
        Me.GetSourceGroup().TabStop = False
        Me.GetSourceGroup().Text = StringTable.GetString(-1793878538)
        '
        'LogTextBox
        '
        Me.GetLogTextBox().BackColor = System.Drawing.SystemColors.Window
        Me.GetLogTextBox().Dock = System.Windows.Forms.DockStyle.Fill
        Me.GetLogTextBox().Location = New System.Drawing.Point(3, 17)
        Me.GetLogTextBox().Name = StringTable.GetString(-1793878587)
        Me.GetLogTextBox().ReadOnly = True
        Me.GetLogTextBox().Size = New System.Drawing.Size(556, 174)
        Me.GetLogTextBox().TabIndex = 1
        Me.GetLogTextBox().Text = ""
        '
        'LogDividerLabel
        '
        Me.GetLogDividerLabel().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetLogDividerLabel().Image = LocalizedResources.LoadBitmap38()
        Me.GetLogDividerLabel().Location = New System.Drawing.Point(559, 17)
        Me.GetLogDividerLabel().Name = StringTable.GetString(-1793897704)
        Me.GetLogDividerLabel().Size = New System.Drawing.Size(4, 174)
        Me.GetLogDividerLabel().TabIndex = 4
        '
        'LogSplitter
        '
        Me.GetLogSplitter().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetLogSplitter().Enabled = False
        Me.GetLogSplitter().Location = New System.Drawing.Point(563, 17)
        Me.GetLogSplitter().Name = StringTable.GetString(-1793878622)
        Me.GetLogSplitter().Size = New System.Drawing.Size(3, 174)
        Me.GetLogSplitter().TabIndex = 3
        Me.GetLogSplitter().TabStop = False
        '
        'LogListBox
        '
        Me.GetLogListBox().ContextMenuStrip = Me.GetLogMenu()
        Me.GetLogListBox().Dock = System.Windows.Forms.DockStyle.Right
        Me.GetLogListBox().FormattingEnabled = True
        Me.GetLogListBox().ItemHeight = 12
        Me.GetLogListBox().Location = New System.Drawing.Point(566, 17)
        Me.GetLogListBox().Name = StringTable.GetString(-1793878606)
        Me.GetLogListBox().Size = New System.Drawing.Size(225, 174)
        Me.GetLogListBox().TabIndex = 2
        Me.GetLogListBox().Visible = False
        '
        'LogMenu
        '
        Me.GetLogMenu().Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetErrorLogMenuItem(), Me.GetLogMenuSeparator(), Me.GetLogMenuItem()})
        Me.GetLogMenu().Name = StringTable.GetString(-1793889066)
        Me.GetLogMenu().Size = New System.Drawing.Size(165, 54)
        '
        'ErrorLogMenuItem
        '
        Me.GetErrorLogMenuItem().Name = StringTable.GetString(-1793878633)
        Me.GetErrorLogMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetErrorLogMenuItem().Text = StringTable.GetString(-1793878690)
        '
        'LogMenuSeparator
        '
        Me.GetLogMenuSeparator().Name = StringTable.GetString(-1793888260)
        Me.GetLogMenuSeparator().Size = New System.Drawing.Size(161, 6)
        '
        'LogMenuItem
        '
        Me.GetLogMenuItem().Name = StringTable.GetString(-1793878751)
        Me.GetLogMenuItem().Size = New System.Drawing.Size(164, 22)
        Me.GetLogMenuItem().Text = StringTable.GetString(-1793878808)
        '
        'ToolTip1
        '
        Me.GetToolTip1().IsBalloon = True
        '
        'LogGrid
        '
        Me.GetLogGrid().AllowUserToAddRows = False
        Me.GetLogGrid().AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Gainsboro
        Me.GetLogGrid().AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.GetLogGrid().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetLogGrid().AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GetLogGrid().BackgroundColor = System.Drawing.SystemColors.Window
        Me.GetLogGrid().CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.GetLogGrid().ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GetLogGrid().Location = New System.Drawing.Point(37, 31)
        Me.GetLogGrid().MultiSelect = False
        Me.GetLogGrid().Name = StringTable.GetString(-1793878797)
        Me.GetLogGrid().ReadOnly = True
        Me.GetLogGrid().RowHeadersVisible = False
        Me.GetLogGrid().RowTemplate.Height = 16
        Me.GetLogGrid().SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GetLogGrid().Size = New System.Drawing.Size(516, 138)
        Me.GetLogGrid().TabIndex = 5
        Me.GetLogGrid().Visible = False
        '
        'SecondarySource
        '
        Me.GetSecondarySource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetSecondarySource().SetCaption(StringTable.GetString(-1793878870))
        Me.GetSecondarySource().SetCheckState(TristateCheckBox.BoxState.Unchecked)
        Me.GetSecondarySource().Location = New System.Drawing.Point(661, 118)
        Me.GetSecondarySource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetSecondarySource().Name = StringTable.GetString(-1793878849)
        Me.GetSecondarySource().Size = New System.Drawing.Size(80, 18)
        Me.GetSecondarySource().TabIndex = 0
        '
        'TertiarySource
        '
        Me.GetTertiarySource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetTertiarySource().SetCaption(StringTable.GetString(-1793878884))
        Me.GetTertiarySource().SetCheckState(TristateCheckBox.BoxState.Unchecked)
        Me.GetTertiarySource().Location = New System.Drawing.Point(571, 118)
        Me.GetTertiarySource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetTertiarySource().Name = StringTable.GetString(-1793878893)
        Me.GetTertiarySource().Size = New System.Drawing.Size(80, 18)
        Me.GetTertiarySource().TabIndex = 0
        '
        'FifthSource
        '
        Me.GetFifthSource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetFifthSource().SetCaption(StringTable.GetString(-1793878926))
        Me.GetFifthSource().SetCheckState(TristateCheckBox.BoxState.Unchecked)
        Me.GetFifthSource().Location = New System.Drawing.Point(571, 94)
        Me.GetFifthSource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetFifthSource().Name = StringTable.GetString(-1793878975)
        Me.GetFifthSource().Size = New System.Drawing.Size(62, 18)
        Me.GetFifthSource().TabIndex = 0
        '
        'QuaternarySource
        '
        Me.GetQuaternarySource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetQuaternarySource().SetCaption(StringTable.GetString(-1793879006))
        Me.GetQuaternarySource().SetCheckState(TristateCheckBox.BoxState.Unchecked)
        Me.GetQuaternarySource().Location = New System.Drawing.Point(661, 71)
        Me.GetQuaternarySource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetQuaternarySource().Name = StringTable.GetString(-1793878989)
        Me.GetQuaternarySource().Size = New System.Drawing.Size(80, 18)
        Me.GetQuaternarySource().TabIndex = 0
        '
        'PrimarySource
        '
        Me.GetPrimarySource().Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetPrimarySource().SetCaption(StringTable.GetString(-1793878036))
        Me.GetPrimarySource().SetCheckState(TristateCheckBox.BoxState.Unchecked)
        Me.GetPrimarySource().Location = New System.Drawing.Point(571, 71)
        Me.GetPrimarySource().MaximumSize = New System.Drawing.Size(100, 18)
        Me.GetPrimarySource().Name = StringTable.GetString(-1793878045)
        Me.GetPrimarySource().Size = New System.Drawing.Size(80, 18)
        Me.GetPrimarySource().TabIndex = 0
        '
        '采集
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GetMainSplitContainer())
        Me.Name = StringTable.GetString(-1793879203)
        Me.Size = New System.Drawing.Size(794, 490)
        Me.GetMainSplitContainer().Panel1.ResumeLayout(False)
        Me.GetMainSplitContainer().Panel2.ResumeLayout(False)
        Me.GetMainSplitContainer().ResumeLayout(False)
        Me.GetPagingGroup().ResumeLayout(False)
        Me.GetPagingGroup().PerformLayout()
        Me.GetThreadPanel().ResumeLayout(False)
        Me.GetThreadPanel().PerformLayout()
        CType(Me.GetDelayUpDown(), System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GetRetryUpDown(), System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GetPageSizeUpDown(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetActionToolStrip().ResumeLayout(False)
        Me.GetActionToolStrip().PerformLayout()
        CType(Me.结束页码NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetLayoutPanel().ResumeLayout(False)
        Me.GetChapterGroup().ResumeLayout(False)
        Me.GetContextMenuStrip3().ResumeLayout(False)
        Me.GetButtonPanel().ResumeLayout(False)
        Me.GetListPanel().ResumeLayout(False)
        Me.GetKeywordGroup().ResumeLayout(False)
        Me.GetKeywordGroup().PerformLayout()
        Me.GetKeywordMenu().ResumeLayout(False)
        Me.GetTargetGroup().ResumeLayout(False)
        Me.GetTargetGroup().PerformLayout()
        Me.GetThreadGroup().ResumeLayout(False)
        Me.GetCategoryGroup().ResumeLayout(False)
        Me.GetCategoryGroup().PerformLayout()
        Me.GetFilterGroup().ResumeLayout(False)
        Me.GetFilterPanel().ResumeLayout(False)
        Me.GetFilterPanel().PerformLayout()
        CType(Me.喜欢数下限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.喜欢数上限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.点击数上限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.点击数下限NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetOptionsGroup().ResumeLayout(False)
        CType(Me.GetPageGrid(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetDepthPanel().ResumeLayout(False)
        Me.GetDepthPanel().PerformLayout()
        Me.GetDepthGroup().ResumeLayout(False)
        Me.清除ContextMenuStrip.ResumeLayout(False)
        CType(Me.GetDepthUpDown(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetSourceGroup().ResumeLayout(False)
        Me.GetLogMenu().ResumeLayout(False)
        CType(Me.GetLogGrid(), System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

Partial Class 采集

    ' Accessors of the designer's control fields. Each setter assigns the WithEvents field itself, so
    ' the Handles clauses on it stay attached.

    Friend Function GetMainSplitContainer() As System.Windows.Forms.SplitContainer
        ' Each getter returns the field's current reference, so changes made through it reach the
        ' control the form holds. If the setter was last given Nothing, Nothing comes back, and
        ' callers such as StartCollecting then fail on their first member access.
        Return SplitContainer1
    End Function

    ''' <summary>
    ''' Each setter only reassigns its field. The previous control is not removed from its parent or
    ''' disposed, and the new one is not added to any Controls collection, so swapping a visible
    ''' control also means updating its container.
    ''' </summary>
    Friend Sub SetMainSplitContainer(ByVal value As System.Windows.Forms.SplitContainer)
        SplitContainer1 = value
    End Sub

    ''' <summary>
    ''' Each Get/Set pair here reads and writes one and the same field. Keep the pair matched when a
    ''' field is renamed, or a control stored through the setter is never returned by the getter.
    ''' </summary>
    Friend Function GetPagingGroup() As System.Windows.Forms.GroupBox
        Return 添加任务GroupBox
    End Function

    Friend Sub SetPagingGroup(ByVal value As System.Windows.Forms.GroupBox)
        添加任务GroupBox = value
    End Sub

    Friend Function GetRecollectButton() As System.Windows.Forms.Button
        Return 更多设置Button
    End Function

    Friend Sub SetRecollectButton(ByVal value As System.Windows.Forms.Button)
        更多设置Button = value
    End Sub

    Friend Function GetThreadPanel() As System.Windows.Forms.Panel
        Return 缩略图Panel
    End Function

    Friend Sub SetThreadPanel(ByVal value As System.Windows.Forms.Panel)
        缩略图Panel = value
    End Sub

    ''' <summary>
    ''' The delay accessor hands out 缩略图高NumericUpDown. When the interval control is above 0,
    ''' ClearDelayOnInterval writes 0 into this control, and ClearIntervalOnDelay zeroes the
    ''' interval whenever this one is above 0. For example, setting the interval to 5 forces this
    ''' value to 0.
    ''' </summary>
    Friend Function GetDelayUpDown() As System.Windows.Forms.NumericUpDown
        Return 缩略图高NumericUpDown
    End Function

    ''' <summary>
    ''' Replacing this control changes which NumericUpDown those two handlers read and zero. The
    ''' setter copies neither Value, Minimum nor Maximum from the old control.
    ''' </summary>
    Friend Sub SetDelayUpDown(ByVal value As System.Windows.Forms.NumericUpDown)
        缩略图高NumericUpDown = value
    End Sub

    ''' <summary>
    ''' The retry accessor hands out 缩略图宽NumericUpDown, a different field from the one behind
    ''' GetDelayUpDown, so the interval and delay zeroing never touches it.
    ''' </summary>
    Friend Function GetRetryUpDown() As System.Windows.Forms.NumericUpDown
        Return 缩略图宽NumericUpDown
    End Function

    Friend Sub SetRetryUpDown(ByVal value As System.Windows.Forms.NumericUpDown)
        缩略图宽NumericUpDown = value
    End Sub

    Friend Function GetPerPageLabel() As System.Windows.Forms.Label
        Return Label8
    End Function

    Friend Sub SetPerPageLabel(ByVal value As System.Windows.Forms.Label)
        Label8 = value
    End Sub

    Friend Function GetCountLabel() As System.Windows.Forms.Label
        Return Label7
    End Function

    Friend Sub SetCountLabel(ByVal value As System.Windows.Forms.Label)
        Label7 = value
    End Sub

    Friend Function GetPageSizeUpDown() As System.Windows.Forms.NumericUpDown
        Return 评论页数NumericUpDown
    End Function

    Friend Sub SetPageSizeUpDown(ByVal value As System.Windows.Forms.NumericUpDown)
        评论页数NumericUpDown = value
    End Sub

    Friend Function GetPageSizeLabel() As System.Windows.Forms.Label
        Return Label6
    End Function

    Friend Sub SetPageSizeLabel(ByVal value As System.Windows.Forms.Label)
        Label6 = value
    End Sub

    Friend Function GetThreadCountLabel() As System.Windows.Forms.Label
        Return Label5
    End Function

    Friend Sub SetThreadCountLabel(ByVal value As System.Windows.Forms.Label)
        Label5 = value
    End Sub

    Friend Function GetConfigTextBox() As System.Windows.Forms.TextBox
        Return 任务名称TextBox
    End Function

    Friend Sub SetConfigTextBox(ByVal value As System.Windows.Forms.TextBox)
        任务名称TextBox = value
    End Sub

    Friend Function GetCommissionLabel() As System.Windows.Forms.Label
        Return Label3
    End Function

    Friend Sub SetCommissionLabel(ByVal value As System.Windows.Forms.Label)
        Label3 = value
    End Sub

    ''' <summary>
    ''' The tool strip and the split button, separator and menu items below are separate fields.
    ''' Replacing the strip does not move its items, and replacing an item does not insert it into
    ''' the strip's Items.
    ''' </summary>
    Friend Function GetActionToolStrip() As System.Windows.Forms.ToolStrip
        Return ToolStrip1
    End Function

    Friend Sub SetActionToolStrip(ByVal value As System.Windows.Forms.ToolStrip)
        ToolStrip1 = value
    End Sub

    ''' <summary>
    ''' Once Missions holds at least one task, StartCollecting writes to this button. It sets Text,
    ''' copies the Image of the view menu item and stores 0 in Tag, so after that call Tag holds an
    ''' Integer.
    ''' </summary>
    Friend Function GetExportSplitButton() As System.Windows.Forms.ToolStripSplitButton
        Return ToolStripSplitButton1
    End Function

    ''' <summary>
    ''' StartCollecting always reaches the button through GetExportSplitButton, so a button set here
    ''' is the one it updates on its next run. The replaced button keeps the Text, Image and Tag it
    ''' already had.
    ''' </summary>
    Friend Sub SetExportSplitButton(ByVal value As System.Windows.Forms.ToolStripSplitButton)
        ToolStripSplitButton1 = value
    End Sub

    Friend Function GetOpenMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 添加新任务AToolStripMenuItem
    End Function

    Friend Sub SetOpenMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        添加新任务AToolStripMenuItem = value
    End Sub

    Friend Function GetSaveMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 修改所选任务EToolStripMenuItem
    End Function

    Friend Sub SetSaveMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        修改所选任务EToolStripMenuItem = value
    End Sub

    Friend Function GetMenuSeparator() As System.Windows.Forms.ToolStripSeparator
        Return ToolStripSeparator1
    End Function

    Friend Sub SetMenuSeparator(ByVal value As System.Windows.Forms.ToolStripSeparator)
        ToolStripSeparator1 = value
    End Sub

    Friend Function GetExitMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 删除所选任务RToolStripMenuItem
    End Function

    Friend Sub SetExitMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        删除所选任务RToolStripMenuItem = value
    End Sub

    Friend Function GetRefreshButton() As System.Windows.Forms.ToolStripButton
        Return 提交任务ToolStripButton
    End Function

    Friend Sub SetRefreshButton(ByVal value As System.Windows.Forms.ToolStripButton)
        提交任务ToolStripButton = value
    End Sub

    Friend Function GetStatusLabel() As System.Windows.Forms.Label
        Return Label1
    End Function

    Friend Sub SetStatusLabel(ByVal value As System.Windows.Forms.Label)
        Label1 = value
    End Sub

    Friend Function GetUrlTextBox() As System.Windows.Forms.TextBox
        Return 关键词TextBox
    End Function

    Friend Sub SetUrlTextBox(ByVal value As System.Windows.Forms.TextBox)
        关键词TextBox = value
    End Sub

    Friend Function GetUrlLabel() As System.Windows.Forms.Label
        Return Label4
    End Function

    Friend Sub SetUrlLabel(ByVal value As System.Windows.Forms.Label)
        Label4 = value
    End Sub

    ''' <summary>
    ''' ToggleSettingsPanel sets this panel's Visible to the inverse of the filter group box's
    ''' Visible, so after each toggle exactly one of the two shows. A panel set here keeps its own
    ''' Visible until the next toggle.
    ''' </summary>
    Friend Function GetLayoutPanel() As System.Windows.Forms.TableLayoutPanel
        Return 基本设置TableLayoutPanel
    End Function

    Friend Sub SetLayoutPanel(ByVal value As System.Windows.Forms.TableLayoutPanel)
        基本设置TableLayoutPanel = value
    End Sub

    Friend Function GetChapterGroup() As System.Windows.Forms.GroupBox
        Return GroupBox5
    End Function

    Friend Sub SetChapterGroup(ByVal value As System.Windows.Forms.GroupBox)
        GroupBox5 = value
    End Sub

    Friend Function GetChapterTree() As System.Windows.Forms.TreeView
        Return 我的网站TreeView
    End Function

    Friend Sub SetChapterTree(ByVal value As System.Windows.Forms.TreeView)
        我的网站TreeView = value
    End Sub

    Friend Function GetContextMenuStrip3() As System.Windows.Forms.ContextMenuStrip
        Return ContextMenuStrip3
    End Function

    ''' <summary>
    ''' Only this field is reassigned. Any control whose ContextMenuStrip property points at the old
    ''' menu keeps that reference and goes on opening the old menu.
    ''' </summary>
    Friend Sub SetContextMenuStrip3(ByVal value As System.Windows.Forms.ContextMenuStrip)
        ContextMenuStrip3 = value
    End Sub

    Friend Function GetRetryMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 重新获取RToolStripMenuItem
    End Function

    Friend Sub SetRetryMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        重新获取RToolStripMenuItem = value
    End Sub

    ''' <summary>
    ''' ToggleNotePanel flips this panel's Visible. UpdateNoteIconA and UpdateNoteIconB then read
    ''' that flag and pick a collapse image while it is shown and an expand image while it is
    ''' hidden.
    ''' </summary>
    Friend Function GetButtonPanel() As System.Windows.Forms.Panel
        Return Panel1
    End Function

    ''' <summary>
    ''' A panel set here is used by the next toggle. If its Visible differs from the old panel's,
    ''' the first toggle inverts the new panel's own state, not the old one.
    ''' </summary>
    Friend Sub SetButtonPanel(ByVal value As System.Windows.Forms.Panel)
        Panel1 = value
    End Sub

    ''' <summary>
    ''' GetStopButton hands out AddWebButton and GetBrowseButton hands out RemoveWebButton. Calling
    ''' code gets the control named in the Return, whatever the accessor name suggests.
    ''' </summary>
    Friend Function GetStopButton() As System.Windows.Forms.Button
        Return AddWebButton
    End Function

    Friend Sub SetStopButton(ByVal value As System.Windows.Forms.Button)
        AddWebButton = value
    End Sub

    Friend Function GetBrowseButton() As System.Windows.Forms.Button
        Return RemoveWebButton
    End Function

    Friend Sub SetBrowseButton(ByVal value As System.Windows.Forms.Button)
        RemoveWebButton = value
    End Sub

    Friend Function GetListPanel() As System.Windows.Forms.Panel
        Return Panel4
    End Function

    Friend Sub SetListPanel(ByVal value As System.Windows.Forms.Panel)
        Panel4 = value
    End Sub

    Friend Function GetKeywordGroup() As System.Windows.Forms.GroupBox
        Return 通用采集GroupBox
    End Function

    Friend Sub SetKeywordGroup(ByVal value As System.Windows.Forms.GroupBox)
        通用采集GroupBox = value
    End Sub

    Friend Function GetKeywordListBox() As System.Windows.Forms.ListBox
        Return 通用采集表ListBox
    End Function

    Friend Sub SetKeywordListBox(ByVal value As System.Windows.Forms.ListBox)
        通用采集表ListBox = value
    End Sub

    Friend Function GetKeywordMenu() As System.Windows.Forms.ContextMenuStrip
        Return ContextMenuStrip2
    End Function

    Friend Sub SetKeywordMenu(ByVal value As System.Windows.Forms.ContextMenuStrip)
        ContextMenuStrip2 = value
    End Sub

    Friend Function GetClearKeywordsMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 移除RToolStripMenuItem
    End Function

    Friend Sub SetClearKeywordsMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        移除RToolStripMenuItem = value
    End Sub

    Friend Function GetKeywordMenuSeparator() As System.Windows.Forms.ToolStripSeparator
        Return ToolStripSeparator3
    End Function

    Friend Sub SetKeywordMenuSeparator(ByVal value As System.Windows.Forms.ToolStripSeparator)
        ToolStripSeparator3 = value
    End Sub

    Friend Function GetRemoveKeywordMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 移除全部AToolStripMenuItem
    End Function

    Friend Sub SetRemoveKeywordMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        移除全部AToolStripMenuItem = value
    End Sub

    Friend Function GetAddKeywordButton() As System.Windows.Forms.Button
        Return 添加通用URLButton
    End Function

    Friend Sub SetAddKeywordButton(ByVal value As System.Windows.Forms.Button)
        添加通用URLButton = value
    End Sub

    Friend Function GetKeywordEntryTextBox() As System.Windows.Forms.TextBox
        Return 通用采集URLTextBox
    End Function

    Friend Sub SetKeywordEntryTextBox(ByVal value As System.Windows.Forms.TextBox)
        通用采集URLTextBox = value
    End Sub

    Friend Function GetKeywordLabel() As System.Windows.Forms.Label
        Return Label10
    End Function

    Friend Sub SetKeywordLabel(ByVal value As System.Windows.Forms.Label)
        Label10 = value
    End Sub

    Friend Function GetTargetGroup() As System.Windows.Forms.GroupBox
        Return 采集栏目GroupBox
    End Function

    Friend Sub SetTargetGroup(ByVal value As System.Windows.Forms.GroupBox)
        采集栏目GroupBox = value
    End Sub

    Friend Function GetProgressLabel() As System.Windows.Forms.Label
        Return 采集栏目Label
    End Function

    Friend Sub SetProgressLabel(ByVal value As System.Windows.Forms.Label)
        采集栏目Label = value
    End Sub

    Friend Function GetSiteTree() As System.Windows.Forms.TreeView
        Return 采集栏目TreeView
    End Function

    Friend Sub SetSiteTree(ByVal value As System.Windows.Forms.TreeView)
        采集栏目TreeView = value
    End Sub

    ''' <summary>
    ''' ShowSelectedTag shows this text box's Tag as a string and does nothing while Tag is Nothing,
    ''' so a text box set here with no Tag never raises a message box.
    ''' </summary>
    Friend Function GetFilterTextBox() As System.Windows.Forms.TextBox
        Return 采集栏目TextBox
    End Function

    Friend Sub SetFilterTextBox(ByVal value As System.Windows.Forms.TextBox)
        采集栏目TextBox = value
    End Sub

    Friend Function GetThreadGroup() As System.Windows.Forms.GroupBox
        Return GroupBox6
    End Function

    Friend Sub SetThreadGroup(ByVal value As System.Windows.Forms.GroupBox)
        GroupBox6 = value
    End Sub

    ''' <summary>
    ''' UpdateAddButtonEnabled enables this button only while the text from GetKeywordTextBox2 is
    ''' non-empty after trimming. For example, "  a " enables it and "   " leaves it disabled.
    ''' </summary>
    Friend Function GetStartButton() As System.Windows.Forms.Button
        Return 获取栏目Button
    End Function

    Friend Sub SetStartButton(ByVal value As System.Windows.Forms.Button)
        获取栏目Button = value
    End Sub

    Friend Function GetCategoryGroup() As System.Windows.Forms.GroupBox
        Return GroupBox4
    End Function

    Friend Sub SetCategoryGroup(ByVal value As System.Windows.Forms.GroupBox)
        GroupBox4 = value
    End Sub

    Friend Function GetThreadLabel() As System.Windows.Forms.Label
        Return 入库栏目Label
    End Function

    Friend Sub SetThreadLabel(ByVal value As System.Windows.Forms.Label)
        入库栏目Label = value
    End Sub

    Friend Function GetRuleTree() As System.Windows.Forms.TreeView
        Return 入库栏目TreeView
    End Function

    Friend Sub SetRuleTree(ByVal value As System.Windows.Forms.TreeView)
        入库栏目TreeView = value
    End Sub

    ''' <summary>
    ''' This accessor returns 入库栏目TextBox. It is a different method from GetKeywordTextBox2, which
    ''' AddUrlItem and UpdateAddButtonEnabled read, so editing one method does not change what the
    ''' other returns.
    ''' </summary>
    Friend Function GetKeywordTextBox() As System.Windows.Forms.TextBox
        Return 入库栏目TextBox
    End Function

    Friend Sub SetKeywordTextBox(ByVal value As System.Windows.Forms.TextBox)
        入库栏目TextBox = value
    End Sub

    Friend Function GetFilterGroup() As System.Windows.Forms.GroupBox
        Return 更多设置GroupBox
    End Function

    Friend Sub SetFilterGroup(ByVal value As System.Windows.Forms.GroupBox)
        更多设置GroupBox = value
    End Sub

    Friend Function GetFilterPanel() As System.Windows.Forms.Panel
        Return Panel2
    End Function

    Friend Sub SetFilterPanel(ByVal value As System.Windows.Forms.Panel)
        Panel2 = value
    End Sub

    Friend Function GetOptionsGroup() As System.Windows.Forms.GroupBox
        Return 任务列表GroupBox
    End Function

    Friend Sub SetOptionsGroup(ByVal value As System.Windows.Forms.GroupBox)
        任务列表GroupBox = value
    End Sub

    Friend Function GetPageGrid() As System.Windows.Forms.DataGridView
        Return 任务列表DataGridView
    End Function

    Friend Sub SetPageGrid(ByVal value As System.Windows.Forms.DataGridView)
        任务列表DataGridView = value
    End Sub

    ''' <summary>
    ''' The column setters reassign only the field. They do not add the new column to any
    ''' DataGridView or take the old one out of its grid, so the grid keeps showing whatever column
    ''' object it already holds.
    ''' </summary>
    Friend Function GetSeqColumn() As System.Windows.Forms.DataGridViewCheckBoxColumn
        Return 执行
    End Function

    Friend Sub SetSeqColumn(ByVal value As System.Windows.Forms.DataGridViewCheckBoxColumn)
        执行 = value
    End Sub

    Friend Function GetKeywordColumn() As System.Windows.Forms.DataGridViewTextBoxColumn
        Return 采集网站
    End Function

    Friend Sub SetKeywordColumn(ByVal value As System.Windows.Forms.DataGridViewTextBoxColumn)
        采集网站 = value
    End Sub

    Friend Function GetAdWordColumn() As System.Windows.Forms.DataGridViewTextBoxColumn
        Return 采集类目
    End Function

    Friend Sub SetAdWordColumn(ByVal value As System.Windows.Forms.DataGridViewTextBoxColumn)
        采集类目 = value
    End Sub

    Friend Function GetOriginalTitleColumn() As System.Windows.Forms.DataGridViewTextBoxColumn
        Return 入库类目
    End Function

    Friend Sub SetOriginalTitleColumn(ByVal value As System.Windows.Forms.DataGridViewTextBoxColumn)
        入库类目 = value
    End Sub

    Friend Function GetResultCountColumn() As System.Windows.Forms.DataGridViewTextBoxColumn
        Return 采集页码
    End Function

    Friend Sub SetResultCountColumn(ByVal value As System.Windows.Forms.DataGridViewTextBoxColumn)
        采集页码 = value
    End Sub

    Friend Function GetCardColumn() As System.Windows.Forms.DataGridViewTextBoxColumn
        Return img
    End Function

    Friend Sub SetCardColumn(ByVal value As System.Windows.Forms.DataGridViewTextBoxColumn)
        img = value
    End Sub

    Friend Function GetProgressColumn() As System.Windows.Forms.DataGridViewTextBoxColumn
        Return 状态
    End Function

    Friend Sub SetProgressColumn(ByVal value As System.Windows.Forms.DataGridViewTextBoxColumn)
        状态 = value
    End Sub

    Friend Function GetStopColumn() As System.Windows.Forms.DataGridViewCheckBoxColumn
        Return 选择
    End Function

    Friend Sub SetStopColumn(ByVal value As System.Windows.Forms.DataGridViewCheckBoxColumn)
        选择 = value
    End Sub

    Friend Function GetDividerLabel() As System.Windows.Forms.Label
        Return Label11
    End Function

    Friend Sub SetDividerLabel(ByVal value As System.Windows.Forms.Label)
        Label11 = value
    End Sub

    Friend Function GetDepthPanel() As System.Windows.Forms.Panel
        Return 定时采集Panel
    End Function

    Friend Sub SetDepthPanel(ByVal value As System.Windows.Forms.Panel)
        定时采集Panel = value
    End Sub

    Friend Function GetDepthGroup() As System.Windows.Forms.GroupBox
        Return GroupBox1
    End Function

    Friend Sub SetDepthGroup(ByVal value As System.Windows.Forms.GroupBox)
        GroupBox1 = value
    End Sub

    Friend Function GetDepthListBox() As System.Windows.Forms.ListBox
        Return 时间表ListBox
    End Function

    Friend Sub SetDepthListBox(ByVal value As System.Windows.Forms.ListBox)
        时间表ListBox = value
    End Sub

    Friend Function GetAddDepthButton() As System.Windows.Forms.Button
        Return Button1
    End Function

    Friend Sub SetAddDepthButton(ByVal value As System.Windows.Forms.Button)
        Button1 = value
    End Sub

    ''' <summary>
    ''' WinForms radio buttons clear each other only while they share a parent container. A radio
    ''' button set here keeps its own parent and Checked state, so exclusion with its sibling
    ''' depends on where the caller places it.
    ''' </summary>
    Friend Function GetLowerRadioButton() As System.Windows.Forms.RadioButton
        Return RadioButton1
    End Function

    Friend Sub SetLowerRadioButton(ByVal value As System.Windows.Forms.RadioButton)
        RadioButton1 = value
    End Sub

    Friend Function GetUpperRadioButton() As System.Windows.Forms.RadioButton
        Return RadioButton2
    End Function

    Friend Sub SetUpperRadioButton(ByVal value As System.Windows.Forms.RadioButton)
        RadioButton2 = value
    End Sub

    Friend Function GetDepthUpDown() As System.Windows.Forms.NumericUpDown
        Return NumericUpDown1
    End Function

    Friend Sub SetDepthUpDown(ByVal value As System.Windows.Forms.NumericUpDown)
        NumericUpDown1 = value
    End Sub

    Friend Function GetDepthLabel() As System.Windows.Forms.Label
        Return Label12
    End Function

    Friend Sub SetDepthLabel(ByVal value As System.Windows.Forms.Label)
        Label12 = value
    End Sub

    Friend Function GetDepthCheckBox() As System.Windows.Forms.CheckBox
        Return CheckBox1
    End Function

    Friend Sub SetDepthCheckBox(ByVal value As System.Windows.Forms.CheckBox)
        CheckBox1 = value
    End Sub

    ''' <summary>
    ''' ToggleLogPanel sets this splitter's Enabled to the source list's Visible, so the splitter
    ''' can be dragged only while the list is shown.
    ''' </summary>
    Friend Function GetMainSplitter() As System.Windows.Forms.Splitter
        Return Splitter1
    End Function

    ''' <summary>
    ''' A splitter set here keeps its own Enabled flag until ToggleLogPanel next runs and copies the
    ''' list's visibility onto it.
    ''' </summary>
    Friend Sub SetMainSplitter(ByVal value As System.Windows.Forms.Splitter)
        Splitter1 = value
    End Sub

    Friend Function GetConfigTree() As System.Windows.Forms.TreeView
        Return 网站列表TreeView
    End Function

    Friend Sub SetConfigTree(ByVal value As System.Windows.Forms.TreeView)
        网站列表TreeView = value
    End Sub

    Friend Function GetSourceGroup() As System.Windows.Forms.GroupBox
        Return 任务日志GroupBox
    End Function

    Friend Sub SetSourceGroup(ByVal value As System.Windows.Forms.GroupBox)
        任务日志GroupBox = value
    End Sub

    ''' <summary>
    ''' FocusLogIfShown focuses this rich text box only while Runing.ShowLog is set. ToggleLogPanel
    ''' also focuses it right after hiding the source list, so a replacement must be focusable or
    ''' those calls have no visible effect.
    ''' </summary>
    Friend Function GetLogTextBox() As System.Windows.Forms.RichTextBox
        Return 任务日志RichTextBox
    End Function

    Friend Sub SetLogTextBox(ByVal value As System.Windows.Forms.RichTextBox)
        任务日志RichTextBox = value
    End Sub

    Friend Function GetLogDividerLabel() As System.Windows.Forms.Label
        Return Label9
    End Function

    Friend Sub SetLogDividerLabel(ByVal value As System.Windows.Forms.Label)
        Label9 = value
    End Sub

    Friend Function GetLogSplitter() As System.Windows.Forms.Splitter
        Return Splitter2
    End Function

    Friend Sub SetLogSplitter(ByVal value As System.Windows.Forms.Splitter)
        Splitter2 = value
    End Sub

    Friend Function GetLogListBox() As System.Windows.Forms.ListBox
        Return 日志记录ListBox
    End Function

    Friend Sub SetLogListBox(ByVal value As System.Windows.Forms.ListBox)
        日志记录ListBox = value
    End Sub

    Friend Function GetLogMenu() As System.Windows.Forms.ContextMenuStrip
        Return ContextMenuStrip1
    End Function

    Friend Sub SetLogMenu(ByVal value As System.Windows.Forms.ContextMenuStrip)
        ContextMenuStrip1 = value
    End Sub

    Friend Function GetErrorLogMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 移除选择日志RToolStripMenuItem
    End Function

    Friend Sub SetErrorLogMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        移除选择日志RToolStripMenuItem = value
    End Sub

    Friend Function GetLogMenuSeparator() As System.Windows.Forms.ToolStripSeparator
        Return ToolStripSeparator2
    End Function

    Friend Sub SetLogMenuSeparator(ByVal value As System.Windows.Forms.ToolStripSeparator)
        ToolStripSeparator2 = value
    End Sub

    Friend Function GetLogMenuItem() As System.Windows.Forms.ToolStripMenuItem
        Return 移除全部日志AToolStripMenuItem
    End Function

    Friend Sub SetLogMenuItem(ByVal value As System.Windows.Forms.ToolStripMenuItem)
        移除全部日志AToolStripMenuItem = value
    End Sub

    ''' <summary>
    ''' This method hands out TimeRun and is a different method from GetRefreshTimer, the one
    ''' OnTimerTick and RefreshTimerState stop, re-time and start.
    ''' </summary>
    Friend Function GetTimer() As System.Windows.Forms.Timer
        Return TimeRun
    End Function

    ''' <summary>
    ''' The setter does not stop the previous timer, copy its Interval or dispose it. Because the
    ''' field is WithEvents, the Handles clauses move to the new timer.
    ''' </summary>
    Friend Sub SetTimer(ByVal value As System.Windows.Forms.Timer)
        TimeRun = value
    End Sub

    ''' <summary>
    ''' Texts registered with ToolTip.SetToolTip are kept inside the ToolTip instance, so a
    ''' replacement set here starts with none of the old associations.
    ''' </summary>
    Friend Function GetToolTip1() As System.Windows.Forms.ToolTip
        Return ToolTip1
    End Function

    Friend Sub SetToolTip1(ByVal value As System.Windows.Forms.ToolTip)
        ToolTip1 = value
    End Sub

    Friend Function GetLogGrid() As System.Windows.Forms.DataGridView
        Return 日志列表DataGridView
    End Function

    Friend Sub SetLogGrid(ByVal value As System.Windows.Forms.DataGridView)
        日志列表DataGridView = value
    End Sub

    ''' <summary>
    ''' The rank in each accessor name does not follow the order of the accessors in this class: the
    ''' fifth sits between the tertiary and the quaternary. Go by the field in each Return, not by
    ''' the rank.
    ''' </summary>
    Friend Function GetSecondarySource() As TristateCheckBox
        Return 伪原创CheckBox
    End Function

    Friend Sub SetSecondarySource(ByVal value As TristateCheckBox)
        伪原创CheckBox = value
    End Sub

    Friend Function GetTertiarySource() As TristateCheckBox
        Return 添加标签CheckBox
    End Function

    Friend Sub SetTertiarySource(ByVal value As TristateCheckBox)
        添加标签CheckBox = value
    End Sub

    Friend Function GetFifthSource() As TristateCheckBox
        Return 缩略图MyCheckBox
    End Function

    Friend Sub SetFifthSource(ByVal value As TristateCheckBox)
        缩略图MyCheckBox = value
    End Sub

    Friend Function GetQuaternarySource() As TristateCheckBox
        Return 伪静态图片CheckBox
    End Function

    Friend Sub SetQuaternarySource(ByVal value As TristateCheckBox)
        伪静态图片CheckBox = value
    End Sub

    ''' <summary>
    ''' UpdateNormalModeButton enables the preview source only while this box's GetStyle equals
    ''' TagStyle.Norma, so the box set here decides that Enabled flag on the next call.
    ''' </summary>
    Friend Function GetPrimarySource() As TristateCheckBox
        Return 下载图片CheckBox
    End Function

    Friend Sub SetPrimarySource(ByVal value As TristateCheckBox)
        下载图片CheckBox = value
    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.清空词LinkLabel = New System.Windows.Forms.LinkLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.已采词TreeView = New System.Windows.Forms.TreeView()
        Me.采词进度Panel = New System.Windows.Forms.Panel()
        Me.采词进度ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.开始采词Button = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.栏目描述ComboBox = New System.Windows.Forms.ComboBox()
        Me.创建栏目Button = New System.Windows.Forms.Button()
        Me.站点名称ComboBox = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.全不选LinkLabel = New System.Windows.Forms.LinkLabel()
        Me.全选LinkLabel = New System.Windows.Forms.LinkLabel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.获取栏目LinkLabel = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.批量创建任务Button = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.采词进度Panel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.SplitContainer1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 538)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "关键词"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 17)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.清空词LinkLabel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.已采词TreeView)
        Me.SplitContainer1.Panel2.Controls.Add(Me.采词进度Panel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(382, 518)
        Me.SplitContainer1.SplitterDistance = 217
        Me.SplitContainer1.TabIndex = 0
        '
        '清空词LinkLabel
        '
        Me.清空词LinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.清空词LinkLabel.AutoSize = True
        Me.清空词LinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.清空词LinkLabel.Location = New System.Drawing.Point(343, 4)
        Me.清空词LinkLabel.Name = "清空词LinkLabel"
        Me.清空词LinkLabel.Size = New System.Drawing.Size(29, 12)
        Me.清空词LinkLabel.TabIndex = 1
        Me.清空词LinkLabel.TabStop = True
        Me.清空词LinkLabel.Text = "清空"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(376, 211)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "站点"
        '
        'TextBox1
        '
        Me.TextBox1.AllowDrop = True
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(3, 17)
        Me.TextBox1.MaxLength = 999999
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(370, 191)
        Me.TextBox1.TabIndex = 0
        '
        '已采词TreeView
        '
        Me.已采词TreeView.AllowDrop = True
        Me.已采词TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.已采词TreeView.Location = New System.Drawing.Point(0, 29)
        Me.已采词TreeView.Name = "已采词TreeView"
        Me.已采词TreeView.Size = New System.Drawing.Size(382, 252)
        Me.已采词TreeView.TabIndex = 1
        '
        '采词进度Panel
        '
        Me.采词进度Panel.Controls.Add(Me.采词进度ProgressBar)
        Me.采词进度Panel.Controls.Add(Me.Label2)
        Me.采词进度Panel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.采词进度Panel.Location = New System.Drawing.Point(0, 281)
        Me.采词进度Panel.Name = "采词进度Panel"
        Me.采词进度Panel.Size = New System.Drawing.Size(382, 16)
        Me.采词进度Panel.TabIndex = 2
        Me.采词进度Panel.Visible = False
        '
        '采词进度ProgressBar
        '
        Me.采词进度ProgressBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.采词进度ProgressBar.Location = New System.Drawing.Point(16, 0)
        Me.采词进度ProgressBar.Name = "采词进度ProgressBar"
        Me.采词进度ProgressBar.Size = New System.Drawing.Size(366, 16)
        Me.采词进度ProgressBar.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.NumericUpDown1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.开始采词Button)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(382, 29)
        Me.Panel1.TabIndex = 0
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(71, 3)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(41, 21)
        Me.NumericUpDown1.TabIndex = 2
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "采集页数："
        '
        '开始采词Button
        '
        Me.开始采词Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.开始采词Button.Enabled = False
        Me.开始采词Button.Location = New System.Drawing.Point(304, 3)
        Me.开始采词Button.Name = "开始采词Button"
        Me.开始采词Button.Size = New System.Drawing.Size(75, 23)
        Me.开始采词Button.TabIndex = 0
        Me.开始采词Button.Text = "开始采词"
        Me.开始采词Button.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "关键词库"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.栏目描述ComboBox)
        Me.GroupBox3.Controls.Add(Me.创建栏目Button)
        Me.GroupBox3.Controls.Add(Me.站点名称ComboBox)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(362, 504)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "增加到数据库"
        '
        '栏目描述ComboBox
        '
        Me.栏目描述ComboBox.FormattingEnabled = True
        Me.栏目描述ComboBox.Location = New System.Drawing.Point(83, 63)
        Me.栏目描述ComboBox.Name = "栏目描述ComboBox"
        Me.栏目描述ComboBox.Size = New System.Drawing.Size(273, 20)
        Me.栏目描述ComboBox.TabIndex = 7
        '
        '创建栏目Button
        '
        Me.创建栏目Button.Location = New System.Drawing.Point(83, 89)
        Me.创建栏目Button.Name = "创建栏目Button"
        Me.创建栏目Button.Size = New System.Drawing.Size(96, 23)
        Me.创建栏目Button.TabIndex = 5
        Me.创建栏目Button.Text = "创建栏目"
        Me.创建栏目Button.UseVisualStyleBackColor = True
        '
        '站点名称ComboBox
        '
        Me.站点名称ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.站点名称ComboBox.FormattingEnabled = True
        Me.站点名称ComboBox.Location = New System.Drawing.Point(83, 37)
        Me.站点名称ComboBox.Name = "站点名称ComboBox"
        Me.站点名称ComboBox.Size = New System.Drawing.Size(273, 20)
        Me.站点名称ComboBox.TabIndex = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.全不选LinkLabel)
        Me.GroupBox4.Controls.Add(Me.全选LinkLabel)
        Me.GroupBox4.Controls.Add(Me.TreeView1)
        Me.GroupBox4.Controls.Add(Me.ProgressBar1)
        Me.GroupBox4.Controls.Add(Me.获取栏目LinkLabel)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 118)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(350, 380)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "栏目生成"
        '
        '全不选LinkLabel
        '
        Me.全不选LinkLabel.AutoSize = True
        Me.全不选LinkLabel.Enabled = False
        Me.全不选LinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.全不选LinkLabel.Location = New System.Drawing.Point(131, 0)
        Me.全不选LinkLabel.Name = "全不选LinkLabel"
        Me.全不选LinkLabel.Size = New System.Drawing.Size(41, 12)
        Me.全不选LinkLabel.TabIndex = 6
        Me.全不选LinkLabel.TabStop = True
        Me.全不选LinkLabel.Text = "全不选"
        '
        '全选LinkLabel
        '
        Me.全选LinkLabel.AutoSize = True
        Me.全选LinkLabel.Enabled = False
        Me.全选LinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.全选LinkLabel.Location = New System.Drawing.Point(96, 0)
        Me.全选LinkLabel.Name = "全选LinkLabel"
        Me.全选LinkLabel.Size = New System.Drawing.Size(29, 12)
        Me.全选LinkLabel.TabIndex = 6
        Me.全选LinkLabel.TabStop = True
        Me.全选LinkLabel.Text = "全选"
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ItemHeight = 18
        Me.TreeView1.Location = New System.Drawing.Point(3, 17)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(344, 344)
        Me.TreeView1.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 361)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(344, 16)
        Me.ProgressBar1.TabIndex = 5
        Me.ProgressBar1.Visible = False
        '
        '获取栏目LinkLabel
        '
        Me.获取栏目LinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.获取栏目LinkLabel.AutoSize = True
        Me.获取栏目LinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.获取栏目LinkLabel.Location = New System.Drawing.Point(315, 0)
        Me.获取栏目LinkLabel.Name = "获取栏目LinkLabel"
        Me.获取栏目LinkLabel.Size = New System.Drawing.Size(29, 12)
        Me.获取栏目LinkLabel.TabIndex = 4
        Me.获取栏目LinkLabel.TabStop = True
        Me.获取栏目LinkLabel.Text = "获取"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "数据库："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "已生成："
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.批量创建任务Button)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer2.Size = New System.Drawing.Size(784, 562)
        Me.SplitContainer2.SplitterDistance = 403
        Me.SplitContainer2.TabIndex = 3
        '
        '批量创建任务Button
        '
        Me.批量创建任务Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.批量创建任务Button.Enabled = False
        Me.批量创建任务Button.Location = New System.Drawing.Point(262, 520)
        Me.批量创建任务Button.Name = "批量创建任务Button"
        Me.批量创建任务Button.Size = New System.Drawing.Size(103, 37)
        Me.批量创建任务Button.TabIndex = 3
        Me.批量创建任务Button.Text = "创建采集任务"
        Me.批量创建任务Button.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form2"
        Me.Text = "Form2"
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.采词进度Panel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents 已采词TreeView As System.Windows.Forms.TreeView
    Friend WithEvents 采词进度ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents 开始采词Button As System.Windows.Forms.Button
    Friend WithEvents 清空词LinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents 采词进度Panel As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents 获取栏目LinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents 创建栏目Button As System.Windows.Forms.Button
    Friend WithEvents 站点名称ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents 栏目描述ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents 全不选LinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents 全选LinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents 批量创建任务Button As System.Windows.Forms.Button
End Class

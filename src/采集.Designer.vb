<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 采集
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents 任务列表GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents 任务列表DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents 任务日志GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents 添加任务GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents 采集栏目GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents 获取栏目Button As System.Windows.Forms.Button
    Friend WithEvents AddWebButton As System.Windows.Forms.Button
    Friend WithEvents 关键词TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RemoveWebButton As System.Windows.Forms.Button
    Friend WithEvents 采集栏目TreeView As System.Windows.Forms.TreeView
    Friend WithEvents 采集栏目TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 入库栏目TreeView As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents 入库栏目TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 我的网站TreeView As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents 基本设置TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents 入库栏目Label As System.Windows.Forms.Label
    Friend WithEvents 采集栏目Label As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 添加新任务AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 修改所选任务EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除所选任务RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 提交任务ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 下载图片CheckBox As cyrivel.TristateCheckBox
    Friend WithEvents 伪原创CheckBox As cyrivel.TristateCheckBox
    Friend WithEvents 添加标签CheckBox As cyrivel.TristateCheckBox
    Friend WithEvents 伪静态图片CheckBox As cyrivel.TristateCheckBox
    Friend WithEvents 缩略图MyCheckBox As cyrivel.TristateCheckBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents 网站列表TreeView As System.Windows.Forms.TreeView
    Friend WithEvents 任务名称TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents 评论页数NumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents 缩略图Panel As System.Windows.Forms.Panel
    Friend WithEvents 缩略图高NumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents 缩略图宽NumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents 任务日志RichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents 日志记录ListBox As System.Windows.Forms.ListBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 移除选择日志RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 移除全部日志AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 通用采集GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents 通用采集URLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents 通用采集表ListBox As System.Windows.Forms.ListBox
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 移除RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 移除全部AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 添加通用URLButton As System.Windows.Forms.Button
    Friend WithEvents 更多设置Button As System.Windows.Forms.Button
    Friend WithEvents 更多设置GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents 定时采集Panel As System.Windows.Forms.Panel
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents 时间表ListBox As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TimeRun As System.Windows.Forms.Timer
    Friend WithEvents 执行 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 采集网站 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 采集类目 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 入库类目 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 采集页码 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents img As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 状态 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 选择 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 重新获取RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 日志列表DataGridView As System.Windows.Forms.DataGridView
    Public WithEvents 结束页码NumericUpDown As System.Windows.Forms.NumericUpDown
    Public WithEvents 采集网站ComboBox As System.Windows.Forms.ComboBox

    Private _endPage As Integer
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.文件ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.开始采集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StartCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.定时状态ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.工具ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.参数设置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.关键词工具ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.开始采集Button = New System.Windows.Forms.ToolStripButton
        Me.系统日志Button = New System.Windows.Forms.ToolStripButton
        Me.账号管理Button = New System.Windows.Forms.ToolStripButton
        Me.小黑屋Button = New System.Windows.Forms.ToolStripButton
        Me.任务计划Button = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.StateText = New System.Windows.Forms.ToolStripStatusLabel
        Me.Progress = New System.Windows.Forms.ToolStripProgressBar
        Me.loading = New System.Windows.Forms.ToolStripStatusLabel
        Me.定时状态Label = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.文件ToolStripMenuItem, Me.工具ToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.文件ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.开始采集ToolStripMenuItem, Me.StartCheckToolStripMenuItem, Me.定时状态ToolStripMenuItem})
        Me.文件ToolStripMenuItem.Name = "文件ToolStripMenuItem"
        Me.文件ToolStripMenuItem.Text = "任务(&T)"
        Me.开始采集ToolStripMenuItem.Name = "开始采集ToolStripMenuItem"
        Me.开始采集ToolStripMenuItem.Text = "开始采集"
        Me.StartCheckToolStripMenuItem.Name = "StartCheckToolStripMenuItem"
        Me.StartCheckToolStripMenuItem.Text = "开始检测"
        Me.定时状态ToolStripMenuItem.Name = "定时状态ToolStripMenuItem"
        Me.定时状态ToolStripMenuItem.Text = "未開啟定時"
        Me.工具ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.参数设置ToolStripMenuItem, Me.关键词工具ToolStripMenuItem})
        Me.工具ToolStripMenuItem.Name = "工具ToolStripMenuItem"
        Me.工具ToolStripMenuItem.Text = "工具(&O)"
        Me.参数设置ToolStripMenuItem.Name = "参数设置ToolStripMenuItem"
        Me.参数设置ToolStripMenuItem.Text = "参数设置(&S)"
        Me.关键词工具ToolStripMenuItem.Name = "关键词工具ToolStripMenuItem"
        Me.关键词工具ToolStripMenuItem.Text = "关键词工具(&K)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.开始采集Button, Me.系统日志Button, Me.账号管理Button, Me.小黑屋Button, Me.任务计划Button})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.开始采集Button.Name = "开始采集Button"
        Me.开始采集Button.Text = "开始采集"
        Me.开始采集Button.Visible = False
        Me.系统日志Button.Name = "系统日志Button"
        Me.系统日志Button.Text = "系统日志"
        Me.系统日志Button.Visible = False
        Me.账号管理Button.Name = "账号管理Button"
        Me.账号管理Button.Text = "账号管理"
        Me.账号管理Button.Visible = False
        Me.小黑屋Button.Name = "小黑屋Button"
        Me.小黑屋Button.Text = "小黑屋"
        Me.小黑屋Button.Visible = False
        Me.任务计划Button.Name = "任务计划Button"
        Me.任务计划Button.Text = "任务计划"
        Me.任务计划Button.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StateText, Me.Progress, Me.loading, Me.定时状态Label})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StateText.Name = "StateText"
        Me.StateText.Spring = True
        Me.StateText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Progress.Name = "Progress"
        Me.Progress.Visible = False
        Me.loading.Name = "loading"
        Me.loading.Text = "正在访问网络..."
        Me.loading.Visible = False
        Me.定时状态Label.Name = "定时状态Label"
        Me.定时状态Label.Text = "未開啟定時"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 680)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "cyrivel"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 文件ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 开始采集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents StartCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 定时状态ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 工具ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 参数设置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 关键词工具ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Public WithEvents 开始采集Button As System.Windows.Forms.ToolStripButton
    Public WithEvents 系统日志Button As System.Windows.Forms.ToolStripButton
    Public WithEvents 账号管理Button As System.Windows.Forms.ToolStripButton
    Public WithEvents 小黑屋Button As System.Windows.Forms.ToolStripButton
    Public WithEvents 任务计划Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Public WithEvents StateText As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents Progress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents loading As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents 定时状态Label As System.Windows.Forms.ToolStripStatusLabel
End Class

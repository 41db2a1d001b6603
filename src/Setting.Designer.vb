<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting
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
        Me.QuantityLabel = New System.Windows.Forms.Label
        Me.QuantityBox = New System.Windows.Forms.NumericUpDown
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.QuantityGroup = New System.Windows.Forms.GroupBox
        CType(Me.QuantityBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.QuantityGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'QuantityLabel
        '
        Me.QuantityLabel.AutoSize = True
        Me.QuantityLabel.Location = New System.Drawing.Point(12, 16)
        Me.QuantityLabel.Name = "Label1"
        Me.QuantityLabel.Size = New System.Drawing.Size(107, 12)
        Me.QuantityLabel.TabIndex = 0
        Me.QuantityLabel.Text = "下载多少张图片："
        '
        'QuantityBox
        '
        Me.QuantityBox.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.QuantityBox.Location = New System.Drawing.Point(125, 12)
        Me.QuantityBox.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.QuantityBox.Name = "NumericUpDown1"
        Me.QuantityBox.Size = New System.Drawing.Size(58, 21)
        Me.QuantityBox.TabIndex = 1
        Me.QuantityBox.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(248, 14)
        Me.OkButton.Name = "Button1"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "确定"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(167, 14)
        Me.CancelButton.Name = "Button2"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = "取消"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'QuantityGroup
        '
        Me.QuantityGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QuantityGroup.Controls.Add(Me.CancelButton)
        Me.QuantityGroup.Controls.Add(Me.OkButton)
        Me.QuantityGroup.Location = New System.Drawing.Point(7, 74)
        Me.QuantityGroup.Name = "GroupBox1"
        Me.QuantityGroup.Size = New System.Drawing.Size(330, 42)
        Me.QuantityGroup.TabIndex = 3
        Me.QuantityGroup.TabStop = False
        '
        'Setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 122)
        Me.Controls.Add(Me.QuantityGroup)
        Me.Controls.Add(Me.QuantityBox)
        Me.Controls.Add(Me.QuantityLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Setting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "参数设置"
        CType(Me.QuantityBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.QuantityGroup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QuantityLabel As System.Windows.Forms.Label
    Friend WithEvents QuantityBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents QuantityGroup As System.Windows.Forms.GroupBox
End Class

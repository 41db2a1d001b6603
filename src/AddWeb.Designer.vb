<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddWeb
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
        Me.FieldsTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.网址TextBox = New System.Windows.Forms.TextBox
        Me.服务器TextBox = New System.Windows.Forms.TextBox
        Me.数据库TextBox = New System.Windows.Forms.TextBox
        Me.用户名TextBox = New System.Windows.Forms.TextBox
        Me.密码TextBox = New System.Windows.Forms.TextBox
        Me.表前缀TextBox = New System.Windows.Forms.TextBox
        Me.编码ComboBox = New System.Windows.Forms.ComboBox
        Me.消息Label = New System.Windows.Forms.Label
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.FieldsTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FieldsTableLayoutPanel
        '
        Me.FieldsTableLayoutPanel.ColumnCount = 2
        Me.FieldsTableLayoutPanel.RowCount = 7
        Me.FieldsTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.FieldsTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FieldsTableLayoutPanel.Location = New System.Drawing.Point(12, 12)
        Me.FieldsTableLayoutPanel.Name = "FieldsTableLayoutPanel"
        Me.FieldsTableLayoutPanel.Size = New System.Drawing.Size(360, 200)
        Dim row As Integer = 0
        For Each field In New Object()() {New Object() {"网站地址：", Me.网址TextBox}, New Object() {"数据库服务器：", Me.服务器TextBox}, New Object() {"数据库名：", Me.数据库TextBox}, New Object() {"用户名：", Me.用户名TextBox}, New Object() {"密码：", Me.密码TextBox}, New Object() {"表前缀：", Me.表前缀TextBox}, New Object() {"数据库编码：", Me.编码ComboBox}}
            Me.FieldsTableLayoutPanel.Controls.Add(New System.Windows.Forms.Label With {.Text = field(0), .AutoSize = True, .Anchor = System.Windows.Forms.AnchorStyles.Left}, 0, row)
            CType(field(1), System.Windows.Forms.Control).Dock = System.Windows.Forms.DockStyle.Fill
            Me.FieldsTableLayoutPanel.Controls.Add(CType(field(1), System.Windows.Forms.Control), 1, row)
            row += 1
        Next
        Me.网址TextBox.Name = "网址TextBox"
        Me.网址TextBox.Text = "http://"
        Me.服务器TextBox.Name = "服务器TextBox"
        Me.服务器TextBox.Text = "127.0.0.1"
        Me.数据库TextBox.Name = "数据库TextBox"
        Me.用户名TextBox.Name = "用户名TextBox"
        Me.密码TextBox.Name = "密码TextBox"
        Me.密码TextBox.UseSystemPasswordChar = True
        Me.表前缀TextBox.Name = "表前缀TextBox"
        Me.表前缀TextBox.Text = "dede"
        Me.编码ComboBox.Name = "编码ComboBox"
        Me.编码ComboBox.Items.AddRange(New Object() {"UTF-8", "GB2312", "GBK"})
        Me.编码ComboBox.Text = "UTF-8"
        '
        '消息Label
        '
        Me.消息Label.AutoSize = True
        Me.消息Label.Location = New System.Drawing.Point(12, 225)
        Me.消息Label.Name = "消息Label"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(216, 245)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.Text = "确定"
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(297, 245)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.Text = "取消"
        '
        'AddWeb
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 280)
        Me.Controls.Add(Me.FieldsTableLayoutPanel)
        Me.Controls.Add(Me.消息Label)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddWeb"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "添加网站"
        Me.FieldsTableLayoutPanel.ResumeLayout(False)
        Me.FieldsTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents FieldsTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents 网址TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 服务器TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 数据库TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 用户名TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 密码TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 表前缀TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 编码ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents 消息Label As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
End Class

''' <summary>
''' Registers a CMS site: its address (the key of AppInfo.DataBases) and the database that
''' Website reaches, saved to data.xml.
''' </summary>
Public Class AddWeb

    Public Mform As Form1

    ''' <summary>Shows the main form's messages while the dialog is open.</summary>
    Public Sub MessageCom(ByVal strs As String)
        消息Label.Text = strs
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        Dim address As String = 网址TextBox.Text.Trim
        If address.Length <= "http://".Length OrElse 数据库TextBox.Text.Trim.Length = 0 Then
            MessageBox.Show("请填写网站地址和数据库名。", "添加网站", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not address.EndsWith("/") Then address &= "/"
        Runing.AppInfo.DataBases(address) = New Runing.ApplicationData.DataBaseConfig(address, 服务器TextBox.Text.Trim, 编码ComboBox.Text, 用户名TextBox.Text.Trim, 密码TextBox.Text, 数据库TextBox.Text.Trim, 表前缀TextBox.Text.Trim, Runing.DatabaseType.MySql)
        Runing.AppInfo.Save()
        Runing.UpDomainNameInfo()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub AddWeb_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If Mform IsNot Nothing Then RemoveHandler Mform.RuningMessageCom, AddressOf MessageCom
    End Sub
End Class

''' <summary>
''' Edits the saved image download quantity: loading fills the box from My.Settings, and OK writes
''' and saves the value only when it differs, then warns that the change takes effect after
''' restarting. Cancel closes without saving.
''' </summary>
Public Class Setting

    Private Sub Setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        QuantityBox.Value = My.Settings.DownImageQuantity
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        If QuantityBox.Value <> My.Settings.DownImageQuantity Then
            My.Settings.DownImageQuantity = CInt(QuantityBox.Value)
            My.Settings.Save()
            MessageBox.Show("参数配置更新成功！软件需要重新启动资源化参数才有效果。", "参数设置", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        Me.Close()
    End Sub
End Class

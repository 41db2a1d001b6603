Public Class Form1

    ''' <summary>The collector panel, docked by Runing.Main.</summary>
    Public 采集C As 采集

    Public Event RuningMessageCom(ByVal strs As String)

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Runing.Mform = Me
        Runing.Main(Me)
    End Sub

    Public Function GetTaskStatusLabel() As ToolStripStatusLabel
        Return 定时状态Label
    End Function

    Public Function GetTaskStatusMenuItem() As ToolStripMenuItem
        Return 定时状态ToolStripMenuItem
    End Function

    ''' <summary>Shows that a web request is under way; callable from any thread.</summary>
    Public Sub VisitInternet(ByVal busy As Boolean)
        If InvokeRequired Then
            BeginInvoke(New Action(Of Boolean)(AddressOf VisitInternet), busy)
            Exit Sub
        End If
        loading.Visible = busy
    End Sub

    ''' <summary>Hands a "command|argument" message to whoever listens on RuningMessageCom.</summary>
    Public Function SendMessage(ByVal strs As String) As Boolean
        RaiseEvent RuningMessageCom(strs)
        Return True
    End Function

    ''' <summary>Log-line callback: the line goes to the task log and the status bar.</summary>
    Public Shared Sub 添加任务(ByVal Text_ As String)
        Runing.ReportTask(Text_)
        Runing.Mform.StateText.Text = Text_
    End Sub

    ''' <summary>Shows the collector's task editor in place of the task list, or the list again.</summary>
    Private Sub 任务计划Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 任务计划Button.Click
        采集C.GetPagingGroup().Visible = Not 采集C.GetPagingGroup().Visible
    End Sub

    Private Sub 参数设置ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 参数设置ToolStripMenuItem.Click
        Using dialog As New Setting
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub 关键词工具ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 关键词工具ToolStripMenuItem.Click
        Form2.Show()
    End Sub
End Class

' Helpers of the tests: files beside the program, the program started on a Form1, and message
' boxes answered as a user would.
Imports System.Reflection

Public Module TestSupport

    Public Function StartupPath() As String
        Return Application.StartupPath
    End Function

    Public Function SiteEntry(ByVal site As String, Optional ByVal database As String = "cms_dede", Optional ByVal prefix As String = "dede") As String
        Return "<DataBase><Caption>" & site & "</Caption><Server>127.0.0.1</Server><CodeName>UTF-8</CodeName><UserName>cms</UserName><Password>cms</Password><DataBase>" & database & "</DataBase><TableName>" & prefix & "</TableName><Type>0</Type></DataBase>"
    End Function

    Public Sub WriteDataXml(ParamArray sites As String())
        File.WriteAllText(Path.Combine(StartupPath, "data.xml"), "<Runing><DataBases>" & String.Join("", Array.ConvertAll(sites, Function(s) If(s.StartsWith("<"), s, SiteEntry(s)))) & "</DataBases><DomainNames /><WaterMarkCases /><PicZoomCases /><ThumbnailCases /><BodyCodes /></Runing>")
    End Sub

    ''' <summary>A fresh start: no saved tasks, no category cache, the given sites.</summary>
    Public Function FreshStart(ParamArray sites As String()) As Form1
        Dim taskDir = Path.Combine(StartupPath, "Task")
        If Directory.Exists(taskDir) Then Directory.Delete(taskDir, True)
        File.Delete(Path.Combine(StartupPath, "config.bin"))
        WriteDataXml(sites)
        Return StartProgram()
    End Function

    ''' <summary>Starts the program as My.Application does: a shown Form1 whose Load runs Runing.Main.</summary>
    Public Function StartProgram() As Form1
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
        ' Runing's fields take their first values again, as in a new process.
        Runing.Missions = Nothing
        GetType(Runing).TypeInitializer.Invoke(Nothing, Nothing)
        ' A new start attaches Runing's handlers again; those of the start before go.
        GetType(Runing).GetField("MissionChangeEvent", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        Dim form As New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Runs action and answers every message box it shows with answer; returns their texts.
    ''' </summary>
    Public Function Answering(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible Then
                                           texts.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.DialogResult = answer
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            timer.Stop()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' Selects a node without raising AfterSelect: past the licence gate of the site tree, which
    ''' an unregistered copy only lets delete a site.
    ''' </summary>
    Public Sub SelectQuietly(ByVal tree As TreeView, ByVal node As TreeNode)
        GetType(TreeView).GetField("selected_node", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(tree, node)
    End Sub

    ''' <summary>Fills the task editor for a new task on site, then submits it (提交任务).</summary>
    Public Function SubmitTask(ByVal form As Form1, ByVal site As String, ByVal name As String, Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal withTarget As Boolean = True) As List(Of String)
        Dim c = form.采集C
        c.GetPagingGroup().Visible = True
        c.采集网站ComboBox.SelectedIndex = 1
        SelectQuietly(c.GetChapterTree(), c.GetChapterTree().Nodes(site))
        Dim source = c.GetSiteTree().Nodes.Add("女装")
        source.Tag = "cat-1"
        c.GetSiteTree().SelectedNode = source
        If withTarget Then
            Dim target = c.GetRuleTree().Nodes.Add("资讯")
            target.Tag = 2
            c.GetRuleTree().SelectedNode = target
        End If
        c.GetConfigTextBox().Text = name
        Return Answering(Sub() c.GetRefreshButton().PerformClick(), answer)
    End Function

    Public Function TaskFile(ByVal name As String) As String
        Return Path.Combine(StartupPath, "Task", name & ".XML")
    End Function

    ''' <summary>Ticks the batch-edit box of the grid rows of the named tasks with a click on it.</summary>
    Public Sub Tick(ByVal c As 采集, ParamArray names As String())
        Dim grid = c.GetPageGrid()
        For Each row As DataGridViewRow In grid.Rows
            If names.Contains(DirectCast(row.Tag, Runing.AcquisitionTask).GetCaption()) Then ClickCell(grid, c.GetStopColumn().Index, row.Index)
        Next
    End Sub

    ''' <summary>A left click in the middle of a grid cell (row -1: its column header), as the mouse gives it.</summary>
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal column As Integer, ByVal row As Integer)
        Dim box = grid.GetCellDisplayRectangle(column, row, False)
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width \ 2, box.Y + box.Height \ 2, 0)
        For Each m In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            Raise(grid, m, click)
        Next
    End Sub

    ''' <summary>Raises a protected On... event method of a control, as Windows would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        Dim m As MethodInfo = Nothing
        Dim t = target.GetType
        While m Is Nothing
            m = t.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            t = t.BaseType
        End While
        m.Invoke(target, New Object() {e})
    End Sub
End Module

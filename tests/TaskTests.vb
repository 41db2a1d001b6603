' Tasks and sites are saved and come back (J5, J6, J7, J8): MariaDB on 127.0.0.1 holds the
' registered site's database (stubs/cms.sql).
<Collection("program")>
Public Class TaskTests
    ''' <summary>
    ''' The site address is used both as the Caption in data.xml and as the key of its node in the
    ''' chapter tree.
    ''' </summary>
    Const Dede As String = "http://dede.cms.test/"

    <Fact>
    Public Sub AddTaskRefusesMissingSiteSourceTargetAndName()
        Dim form = FreshStart(Dede)
        Dim c = form.采集C
        c.GetPagingGroup().Visible = True
        ' Each refusal is one message box, and the checks run in this order: no site selected,
        ' then no source, then no target, then an empty task name.
        Assert.Equal({"请在左边选择要要采集的网站！"}, Answering(Sub() c.GetRefreshButton().PerformClick()))
        ' SelectQuietly sets the node without raising AfterSelect, which would otherwise run the
        ' site tree's licence gate.
        SelectQuietly(c.GetChapterTree(), c.GetChapterTree().Nodes(Dede))
        Assert.Equal({"还没有指定采集地址的源码！"}, Answering(Sub() c.GetRefreshButton().PerformClick()))
        Assert.Equal({"没有选择有效的规则," & vbCrLf & "无法完成任务!"}, SubmitTask(form, Dede, "无栏目", withTarget:=False))
        Assert.Equal({"您尚未输入采集类型标识"}, SubmitTask(form, Dede, ""))
        ' FreshStart deleted the Task folder, and none of the refused submissions may create it
        ' again.
        Assert.False(Directory.Exists(Path.Combine(StartupPath, "Task")))
    End Sub

    <Fact>
    Public Sub AddedTaskIsSavedShownAndListedAgainAfterARestart()
        Dim form = FreshStart(Dede)
        Assert.Equal({"任务添加成功,正在运行！"}, SubmitTask(form, Dede, "女装任务"))
        Assert.True(File.Exists(TaskFile("女装任务")))
        ' The restart rebuilds the task from Task\女装任务.XML. The case name is the source node text,
        ' Typeid is the target node's Tag 2 as the string "2", and the page is (1,1).
        form = StartProgram()
        Dim task = Runing.Missions("女装任务")
        Assert.Equal(Dede, task.GetUploadRules().Database)
        Assert.Equal("女装", task.GetCaseName())
        Assert.Equal("2", task.GetUploadRules().Typeid)
        Assert.Equal(New Point(1, 1), task.GetPage())
        Dim grid = form.采集C.GetPageGrid()
        Assert.Equal(1, grid.Rows.Count)
        Assert.Equal("女装任务", grid.Rows(0).Cells(form.采集C.GetKeywordColumn().Index).Value)
        ' The config tree's roots give the total task count and one count per site.
        Assert.Equal({"总采集任务1套", Dede & "方案1套"}, form.采集C.GetConfigTree().Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
    End Sub

    <Fact>
    Public Sub AnUnregisteredCopyKeepsAtMostThreeTasks()
        Dim form = FreshStart(Dede)
        For Each name In {"一", "二", "三"}
            SubmitTask(form, Dede, name)
        Next
        ' The fourth submission is answered No. It is refused, so the count stays at 3 and no file
        ' is written for it.
        Dim shown = SubmitTask(form, Dede, "四", DialogResult.No)
        Assert.StartsWith("对不起，亲，您使用的是非正式版本", shown.Single)
        Assert.Equal(3, Runing.Missions.Count)
        Assert.False(File.Exists(TaskFile("四")))
    End Sub

    <Fact>
    Public Sub TaskTreeNodesFillTheGridBySite()
        Dim form = FreshStart(Dede, "http://phpcms.cms.test/")
        SubmitTask(form, Dede, "甲")
        Assert.Equal({"任务添加成功,正在运行！"}, SubmitTask(form, "http://phpcms.cms.test/", "乙"))
        Application.DoEvents()
        Dim c = form.采集C
        ' Two sites each hold one task. Selecting the phpcms node must list only that site's task,
        ' 乙.
        Dim siteNode = c.GetConfigTree().Nodes.Cast(Of TreeNode).Single(Function(n) n.Text.StartsWith("http://phpcms"))
        c.GetConfigTree().SelectedNode = siteNode
        Assert.Equal({"乙"}, c.GetPageGrid().Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(c.GetKeywordColumn().Index).Value).ToArray)
        ' The site's grid shows the task's later states.
        Runing.Missions("乙").SetState(Runing.MissionState.采集中)
        ' ChangeState, given one task, rewrites the progress cell of that task's row in the
        ' visible grid.
        Runing.ChangeState(Runing.Missions("乙"))
        Assert.Equal("采集中", c.GetPageGrid().Rows(0).Cells(c.GetProgressColumn().Index).Value)
        ' A task of another site, out of view, changes state without touching the grid.
        Runing.ChangeState(Runing.Missions("甲"))
        ' Back on 任务列表, both tasks are listed, so the state change of 甲 added no row while it was
        ' out of view.
        c.GetConfigTree().SelectedNode = c.GetConfigTree().Nodes("任务列表")
        Assert.Equal(2, c.GetPageGrid().Rows.Count)
    End Sub

    <Fact>
    Public Sub BatchEditAppliesAChangeToEveryTickedTaskAndARenameMovesTheFile()
        Dim form = FreshStart(Dede)
        For Each name In {"甲", "乙"}
            SubmitTask(form, Dede, name)
            Runing.Missions(name).GetUploadRules().PseTitle(True)
        Next
        Application.DoEvents()
        Dim c = form.采集C
        ' A click on the tick column's header ticks every task.
        ClickCell(c.GetPageGrid(), c.GetStopColumn().Index, -1)
        ' The save menu item enters batch edit for the ticked tasks, as
        ' EditModeShowsTheTickedTaskAndLeavesCleanly checks.
        Answering(Sub() c.GetSaveMenuItem().PerformClick())
        ' Both tasks have the title flag set, so its box shows it set.
        Assert.Equal(TristateCheckBox.BoxState.Checked, c.GetSecondarySource().GetCheckState())
        c.GetFifthSource().SetCheckState(TristateCheckBox.BoxState.Checked)
        c.GetRetryUpDown().Value = 200
        Dim applied = Answering(Sub() c.GetRefreshButton().PerformClick())
        ' The expected text is taken from the program's string table instead of being written out.
        Assert.Equal({StringTable.GetString(-1793858411)}, applied)
        Answering(Sub() c.GetOpenMenuItem().PerformClick())
        ' The open menu item leaves edit mode and clears the ticks, so this second edit covers
        ' only 乙.
        Tick(c, "乙")
        Answering(Sub() c.GetSaveMenuItem().PerformClick())
        ' Setting the name box during a single-task edit renames the task. After the restart, 乙 is
        ' gone and its file has become 丙.XML.
        c.GetConfigTextBox().Text = "丙"
        c.GetRetryUpDown().Value = 300
        Answering(Sub() c.GetRefreshButton().PerformClick())
        form = StartProgram()
        Assert.Equal({"丙", "甲"}, Runing.Missions.Keys.OrderBy(Function(k) k).ToArray)
        ' The retry value ends up in LitPicName as "宽度" followed by the number: 200 for 甲 from the
        ' first edit, and 300 for 丙 from the second.
        Assert.Equal("宽度200", Runing.Missions("甲").GetUploadRules().LitPicName)
        Assert.Equal("宽度300", Runing.Missions("丙").GetUploadRules().LitPicName)
        Assert.False(File.Exists(TaskFile("乙")))
        Assert.True(File.Exists(TaskFile("丙")))
    End Sub

    <Fact>
    Public Sub ATaskReplacedByNameLosesItsTimerButACollectingOneIsKept()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        SubmitTask(form, Dede, "乙")
        Application.DoEvents()
        Dim c = form.采集C
        Dim 甲 = Runing.Missions("甲"), 乙 = Runing.Missions("乙"), disposed As New List(Of String)
        ' Each handler records the name under which a timer was hooked. Later entries therefore
        ' show whose timer was disposed, even after a rename.
        AddHandler 甲.GetTimeRun().Disposed, Sub() disposed.Add("甲")
        AddHandler 乙.GetTimeRun().Disposed, Sub() disposed.Add("乙")
        乙.SetState(Runing.MissionState.采集中)
        Tick(c, "甲")
        Answering(Sub() c.GetSaveMenuItem().PerformClick())
        c.GetConfigTextBox().Text = "乙"
        c.GetRetryUpDown().Value = 300
        ' Renaming 甲 to 乙 asks to replace 乙 and is answered Yes. Because 乙 is collecting, the
        ' replacement is refused with a second message and 乙 stays the same object.
        Assert.Equal({"已存在任务名为 乙 的任务，是否替换此任务？", "不能采集进行中的任务，任务名： 乙 。"}, Answering(Sub() c.GetRefreshButton().PerformClick(), DialogResult.Yes))
        Assert.Same(乙, Runing.Missions("乙"))
        乙.SetState(Runing.MissionState.就绪)
        Answering(Sub() c.GetRefreshButton().PerformClick(), DialogResult.Yes)
        ' Once 乙 is ready, the replacement goes through. 甲 is the only task left, now under the
        ' name 乙, and only 乙's timer was disposed.
        Assert.Same(甲, Runing.Missions.Values.Single)
        Assert.Equal({"乙"}, disposed)
        ' A new task under the same name replaces it the same way.
        Answering(Sub() c.GetOpenMenuItem().PerformClick())
        Assert.Contains("任务修改成功,重新开始运行！", SubmitTask(form, Dede, "乙", DialogResult.Yes))
        ' Submitting a new 乙 replaces the renamed 甲, so the timer hooked as 甲 is disposed next.
        Assert.Equal({"乙", "甲"}, disposed)
    End Sub

    <Fact>
    Public Sub DeletedTasksLoseTheirFilesAndStayGone()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        SubmitTask(form, Dede, "乙")
        Application.DoEvents()
        Tick(form.采集C, "甲")
        ' The confirmation counts the ticked tasks, here 1, and its default answer OK goes ahead.
        Assert.Equal({"你正在删除 1 个任务" & vbCrLf & "是否继续操作！"}, Answering(Sub() form.采集C.GetExitMenuItem().PerformClick()))
        Assert.False(File.Exists(TaskFile("甲")))
        ' The deleted task's file and grid row both go, and the restart shows it is not read back.
        Assert.Equal(1, form.采集C.GetPageGrid().Rows.Count)
        StartProgram()
        Assert.Equal({"乙"}, Runing.Missions.Keys.ToArray)
    End Sub

    <Fact>
    Public Sub DeleteWithNoTickSaysSoAndANewTaskCanBeBegun()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        ' With nothing ticked, delete only shows this message. The open menu item still returns
        ' the editor to a state where a new task can be added.
        Assert.Equal({"没有选中任何需要操作的任务"}, Answering(Sub() form.采集C.GetExitMenuItem().PerformClick()))
        Answering(Sub() form.采集C.GetOpenMenuItem().PerformClick())
        Assert.Equal({"任务添加成功,正在运行！"}, SubmitTask(form, Dede, "乙"))
    End Sub

    <Fact>
    Public Sub RegisteredAndDeletedSitesFollowDataXml()
        Dim form = FreshStart(Dede)
        form.采集C.GetPagingGroup().Visible = True
        Dim dialog As AddWeb = Nothing
        Dim shown = Answering(Sub()
                                  ' The stop button seems to open AddWeb and not return until it
                                  ' closes, so this timer polls for the dialog while the click is
                                  ' still running and fills it from there.
                                  Dim t As New Timer With {.Interval = 100}
                                  AddHandler t.Tick, Sub()
                                                         dialog = Application.OpenForms.OfType(Of AddWeb).FirstOrDefault
                                                         If dialog Is Nothing Then Exit Sub
                                                         t.Stop()
                                                         dialog.网址TextBox.Text = "http://phpcms.cms.test"
                                                         dialog.数据库TextBox.Text = "cms_phpcms"
                                                         dialog.用户名TextBox.Text = "cms"
                                                         dialog.密码TextBox.Text = "cms"
                                                         dialog.表前缀TextBox.Text = "v9"
                                                         dialog.OkButton.PerformClick()
                                                     End Sub
                                  t.Start()
                                  form.采集C.GetStopButton().PerformClick()
                              End Sub)
        ' Registering the site shows no message box.
        Assert.Empty(shown)
        Dim c = StartProgram().采集C
        c.GetPagingGroup().Visible = True
        Assert.Equal({Dede, "http://phpcms.cms.test/"}, c.GetChapterTree().Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray)
        SelectQuietly(c.GetChapterTree(), c.GetChapterTree().Nodes(Dede))
        ' With Dede selected, the browse button removes that site. The removal also survives a
        ' restart, so it reaches data.xml.
        Answering(Sub() c.GetBrowseButton().PerformClick())
        Assert.Equal({"http://phpcms.cms.test/"}, c.GetChapterTree().Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray)
        Assert.Equal({"http://phpcms.cms.test/"}, StartProgram().采集C.GetChapterTree().Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray)
    End Sub

    <Fact>
    Public Sub EditModeShowsTheTickedTaskAndLeavesCleanly()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        Application.DoEvents()
        Dim c = form.采集C
        Tick(c, "甲")
        Answering(Sub() c.GetSaveMenuItem().PerformClick())
        ' In edit mode, the export split button's Tag is 0, the name box shows the ticked task,
        ' and the save menu item is hidden.
        Assert.Equal(0, c.GetExportSplitButton().Tag)
        Assert.Equal("甲", c.GetConfigTextBox().Text)
        Assert.False(c.GetSaveMenuItem().Visible)
        Answering(Sub() c.GetOpenMenuItem().PerformClick())
        ' Leaving edit mode clears that Tag, empties EditChooseMissions and unticks the row.
        Assert.Null(c.GetExportSplitButton().Tag)
        Assert.Empty(Runing.EditChooseMissions)
        Assert.False(CBool(c.GetPageGrid().Rows(0).Cells(c.GetStopColumn().Index).Value))
    End Sub

    <Fact>
    Public Sub TaskStatesShowInTheGrid()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        Application.DoEvents()
        Dim c = form.采集C
        Runing.Missions("甲").SetState(Runing.MissionState.采集中)
        Runing.ChangeState()
        Dim row = c.GetPageGrid().Rows(0)
        Assert.Equal("采集中", row.Cells(c.GetProgressColumn().Index).Value)
        ' The card cell becomes an image cell while collecting and a text cell again once ready.
        Assert.IsType(Of DataGridViewImageCell)(row.Cells(c.GetCardColumn().Index))
        Runing.Missions("甲").SetState(Runing.MissionState.就绪)
        Runing.ChangeState()
        Assert.IsType(Of DataGridViewTextBoxCell)(c.GetPageGrid().Rows(0).Cells(c.GetCardColumn().Index))
    End Sub
End Class

<Collection("program")>
Public Class SiteCategoryTests
    Const Dede As String = "http://dede.cms.test/"

    <Fact>
    Public Sub SiteCategoriesFillTheTargetTreeAndComeBackFromConfigBin()
        Dim c = FreshStart(Dede).采集C
        c.GetPagingGroup().Visible = True
        SelectQuietly(c.GetChapterTree(), c.GetChapterTree().Nodes(Dede))
        ' 获取网站分类 reads the selected site's categories from its database into the rule tree.
        ' Picking a leaf puts its full path in the keyword box and an Integer in the box's Tag.
        Runing.获取网站分类(Dede)
        Dim roots = c.GetRuleTree().Nodes.Cast(Of TreeNode).ToList
        Assert.NotEmpty(roots)
        Dim leaf = roots.First(Function(n) n.Nodes.Count > 0).Nodes(0)
        c.GetRuleTree().SelectedNode = leaf
        Assert.Equal(leaf.FullPath, c.GetKeywordTextBox().Text)
        Assert.IsType(Of Integer)(c.GetKeywordTextBox().Tag)
        c = StartProgram().采集C
        Dim cached = New Runing.Categorys().MyDomainCategory(Dede)
        Assert.Equal(CByte(公共.Website.SystemType.DedeCMS), cached.Type)
        ' After the restart the cache in config.bin records the site type as DedeCMS. Its rows
        ' with favo_id 0 match the tree roots one for one.
        Assert.Equal(roots.Count, cached.Dtb.Select("favo_id=0").Length)
    End Sub

    <Fact>
    Public Sub WordPressCategoriesNestUnderTheirParents()
        Dim t As New DataTable
        t.Columns.Add("favo_id", GetType(Integer))
        t.Columns.Add("name", GetType(String))
        t.Columns.Add("XPath", GetType(Integer))
        t.Rows.Add(0, "资讯", 1)
        t.Rows.Add(1, "服饰", 2)
        t.Rows.Add(0, "美妆", 3)
        Dim tree As New TreeView
        ' Rows with favo_id 0 are roots, and any other row nests under the node whose XPath equals
        ' its favo_id. For example, 服饰 has favo_id 1 and goes under 资讯, whose XPath is 1. Nodes
        ' are keyed by name, and each Tag keeps the row's XPath (2 for 服饰).
        Runing.SetWordPressArcType(t, tree.Nodes, 0)
        Assert.Equal(2, tree.Nodes.Count)
        Assert.Equal("服饰", tree.Nodes("资讯").Nodes(0).Text)
        Assert.Equal(2, tree.Nodes("资讯").Nodes(0).Tag)
    End Sub

    <Fact>
    Public Sub AnUnreachableSiteGivesNoCategoriesAndSaysWhy()
        FreshStart(SiteEntry("http://gone.cms.test/", "no_such_db"))
        Dim err As String = String.Empty
        ' For a database that does not exist, GetCategory returns Nothing and fills err. 获取网站分类
        ' then shows exactly that text in one message box.
        Assert.Null(Runing.GetCategory("http://gone.cms.test/", Nothing, err))
        Assert.Equal({err}, Answering(Sub() Runing.获取网站分类("http://gone.cms.test/")))
    End Sub
End Class

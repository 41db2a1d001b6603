' The keyword tool Form2 (J13-J16): harvest through the web stand-in, a registered site's
' categories from MariaDB and the stand-in, categories created and tasks batch-created.
Imports System.Reflection
Imports MySql.Data.MySqlClient

<Collection("program")>
Public Class Form2Tests
    Const Dede As String = "http://dede.cms.test/"

    ''' <summary>
    ''' Shows the form and pumps messages once, so its load-time handlers have run before any
    ''' control is touched.
    ''' </summary>
    Private Shared Function OpenTool(ParamArray sites As String()) As Form2
        FreshStart(sites)
        Dim tool As New Form2
        tool.Show()
        Application.DoEvents()
        Return tool
    End Function

    ''' <summary>Pumps messages until done is true (or 20 s pass) while answering message boxes.</summary>
    Private Shared Function WaitFor(ByVal done As Func(Of Boolean)) As List(Of String)
        Return Answering(Sub()
                             Dim until = Now.AddSeconds(20)
                             While Not done() AndAlso Now < until
                                 Application.DoEvents()
                                 Threading.Thread.Sleep(20)
                             End While
                         End Sub)
    End Function

    ''' <summary>
    ''' A harvest is over when the start button's text returns to 开始采词. Waiting on that text keeps
    ''' the next step from racing the harvest.
    ''' </summary>
    Private Shared Sub Harvest(ByVal tool As Form2, ByVal seeds As String, ByVal depth As Integer)
        tool.TextBox1.Text = seeds
        tool.NumericUpDown1.Value = depth
        tool.开始采词Button.PerformClick()
        WaitFor(Function() tool.开始采词Button.Text = "开始采词")
    End Sub

    Private Shared Sub ClickLink(ByVal link As LinkLabel)
        Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
    End Sub

    ''' <summary>
    ''' Opens a new connection to the local database for each query and returns column 0 of every
    ''' row as a string. The numeric queries therefore wrap their values in CONCAT.
    ''' </summary>
    Private Shared Function Rows(ByVal sql As String, Optional ByVal database As String = "cms_dede") As List(Of String)
        Dim found As New List(Of String)
        Using conn As New MySqlConnection("Server=127.0.0.1;Uid=cms;Pwd=cms;Database=" & database & ";SslMode=None;CharSet=utf8")
            conn.Open()
            Using r = New MySqlCommand(sql, conn).ExecuteReader
                While r.Read
                    found.Add(r.GetString(0))
                End While
            End Using
        End Using
        Return found
    End Function

    <Fact>
    Public Sub HarvestFillsTheTreeToTheDepthAndPrunesADraggedNode()
        Dim tool = OpenTool(Dede)
        Harvest(tool, "连衣裙", 2)
        ' With depth 2, the single seed root must hold children, and its first child must hold
        ' grandchildren. Dropping the selected child on the form then removes it from the seed.
        Dim seed = tool.已采词TreeView.Nodes.Cast(Of TreeNode).Single
        Assert.Equal("连衣裙", seed.Text)
        Assert.NotEmpty(seed.Nodes)
        Assert.NotEmpty(seed.Nodes(0).Nodes)
        Dim pruned = seed.Nodes(0)
        tool.已采词TreeView.SelectedNode = pruned
        Raise(tool, "OnDragDrop", New DragEventArgs(New DataObject(pruned), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Assert.DoesNotContain(pruned, seed.Nodes.Cast(Of TreeNode))
        ClickLink(tool.清空词LinkLabel)
        Assert.Equal("", tool.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub AClearedOrStoppedHarvestEndsAloneBeforeTheNextOne()
        Dim tool = OpenTool(Dede)
        tool.TextBox1.Text = "连衣裙;T恤;手机"
        tool.开始采词Button.PerformClick()
        ' Clearing once the first node appears ends the running harvest and leaves three root
        ' nodes. The second start is stopped by an immediate second click. The final depth-1
        ' harvest must then show only its own seed, so no node from either earlier run arrives
        ' late.
        WaitFor(Function() tool.已采词TreeView.Nodes.Count > 0)
        ClickLink(tool.清空词LinkLabel)
        WaitFor(Function() tool.开始采词Button.Text = "开始采词")
        Assert.Equal(3, tool.已采词TreeView.Nodes.Count)
        tool.TextBox1.Text = "连衣裙;T恤;手机"
        tool.开始采词Button.PerformClick()
        tool.开始采词Button.PerformClick()
        ' The user starts again as soon as the button offers it.
        If tool.开始采词Button.Text <> "开始采词" Then WaitFor(Function() tool.开始采词Button.Text = "开始采词")
        Harvest(tool, "耳机", 1)
        Assert.Equal({"耳机"}, tool.已采词TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub HarvestTakesSeedsFromDroppedTxtFiles()
        Dim tool = OpenTool(Dede)
        Dim file = Path.Combine(Path.GetTempPath, "seeds.txt")
        ' The trailing semicolon yields an empty last part, which the split filters out before
        ' comparing.
        IO.File.WriteAllText(file, "连衣裙;T恤;")
        Raise(tool.TextBox1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"连衣裙", "T恤"}, tool.TextBox1.Text.Split(";"c).Where(Function(s) s.Length > 0).ToArray)
    End Sub

    <Fact>
    Public Sub SiteCategoriesFillTheCheckboxTree()
        Dim tool = OpenTool(Dede)
        ' After loading, 全选 checks every root. After 全不选, a right click on a parent checks all its
        ' children while the parent itself stays unchecked.
        ClickLink(tool.获取栏目LinkLabel)
        Dim roots = tool.TreeView1.Nodes.Cast(Of TreeNode).ToList
        Assert.NotEmpty(roots)
        Assert.Contains(roots, Function(n) n.Nodes.Count > 0)
        ClickLink(tool.全选LinkLabel)
        Assert.All(roots, Sub(n) Assert.True(n.Checked))
        ClickLink(tool.全不选LinkLabel)
        Dim parent = roots.First(Function(n) n.Nodes.Count > 0)
        Raise(tool.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(parent, MouseButtons.Right, 1, 0, 0))
        Assert.All(parent.Nodes.Cast(Of TreeNode), Sub(n) Assert.True(n.Checked))
        Assert.False(parent.Checked)
    End Sub

    <Fact>
    Public Sub CreateCategoriesWritesTheHarvestedTreeOrRefuses()
        Dim tool = OpenTool(Dede)
        Harvest(tool, "连衣裙", 2)
        ' Until 获取栏目 loads a site's categories, the click is refused with the login message. With
        ' an empty 栏目描述ComboBox, it asks for a category instead.
        Assert.Equal({"请选择有效的连接数据库进行登录"}, Answering(Sub() tool.创建栏目Button.PerformClick()))
        ClickLink(tool.获取栏目LinkLabel)
        tool.栏目描述ComboBox.Text = ""
        Assert.Equal({"请选择一个栏目"}, Answering(Sub() tool.创建栏目Button.PerformClick()))
        tool.栏目描述ComboBox.Text = "/list"
        ' The current highest id marks where this run's rows begin, so later checks look only at
        ' rows whose id is above it.
        Dim before = CInt(Rows("SELECT CONCAT(MAX(id)) FROM dede_arctype")(0))
        tool.创建栏目Button.PerformClick()
        WaitFor(Function() Not tool.ProgressBar1.Visible)
        ' The expected words are the seed's children plus the seed itself, and each must appear
        ' among the written type names.
        Dim words = tool.已采词TreeView.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).Concat({"连衣裙"})
        Dim written = Rows("SELECT typename FROM dede_arctype")
        Assert.All(words, Sub(w) Assert.Contains(w, written))
        ' A grandchild's row names its parent and its top category by their new rows' ids.
        Dim child = tool.已采词TreeView.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Nodes.Count > 0)
        ' Each row is joined to its parent through reid and to its top category through topid,
        ' giving id>name>parent>top. Rows at or below before are dropped, and the id prefix is cut
        ' off before matching the expected grandchild>child>seed string.
        Dim links = Rows("SELECT CONCAT(g.id, '>', g.typename, '>', p.typename, '>', t.typename) FROM dede_arctype g JOIN dede_arctype p ON p.id = g.reid JOIN dede_arctype t ON t.id = g.topid")
        Assert.Contains(child.Nodes(0).Text & ">" & child.Text & ">连衣裙", links.Where(Function(l) CInt(l.Split(">"c)(0)) > before).Select(Function(l) l.Substring(l.IndexOf(">") + 1)))
        ' Column 0 of dede_scores must hold the seed word once the categories are written.
        Assert.Contains("连衣裙", Rows("SELECT * FROM dede_scores"))
    End Sub

    <Fact>
    Public Sub CreateCategoriesOnPhpcmsLinksEachChildToItsParentsNewRow()
        Dim tool = OpenTool(SiteEntry("http://phpcms.cms.test/", "cms_phpcms", "v9"))
        Harvest(tool, "连衣裙", 1)
        ClickLink(tool.获取栏目LinkLabel)
        ' With depth 1, only the seed's children are written. Each new row's parentid must point
        ' to the row made for the seed, matched as child>seed once the id prefix is cut.
        Dim before = CInt(Rows("SELECT CONCAT(MAX(catid)) FROM v9_category", "cms_phpcms")(0))
        tool.创建栏目Button.PerformClick()
        WaitFor(Function() Not tool.ProgressBar1.Visible)
        Dim links = Rows("SELECT CONCAT(c.catid, '>', c.catname, '>', p.catname) FROM v9_category c JOIN v9_category p ON p.catid = c.parentid", "cms_phpcms")
        Assert.Contains(tool.已采词TreeView.Nodes(0).Nodes(0).Text & ">连衣裙", links.Where(Function(l) CInt(l.Split(">"c)(0)) > before).Select(Function(l) l.Substring(l.IndexOf(">") + 1)))
    End Sub

    <Fact>
    Public Sub CreateCategoriesBeforeAHarvestWritesNothingAndEnds()
        Dim tool = OpenTool(Dede)
        ClickLink(tool.获取栏目LinkLabel)
        tool.栏目描述ComboBox.Text = "/list"
        ' Messages from the click and from the wait are joined, so the completion message must be
        ' the only one across both.
        Dim shown = Answering(Sub() tool.创建栏目Button.PerformClick())
        shown.AddRange(WaitFor(Function() Not tool.ProgressBar1.Visible))
        Assert.Equal({"导入一级栏目完成"}, shown)
    End Sub

    <Fact>
    Public Sub ASwitchedSiteOffersNoTreeOfTheOldOne()
        Dim tool = OpenTool(Dede, SiteEntry("http://phpcms.cms.test/", "cms_phpcms", "v9"))
        ClickLink(tool.获取栏目LinkLabel)
        ' Switching to index 1 empties the category tree loaded for the first site and disables
        ' batch creation.
        tool.站点名称ComboBox.SelectedIndex = 1
        Assert.Empty(tool.TreeView1.Nodes)
        Assert.False(tool.批量创建任务Button.Enabled)
    End Sub

    <Fact>
    Public Sub BatchCreateMakesOneSavedTaskPerCheckedCategory()
        Dim tool = OpenTool(Dede)
        ClickLink(tool.获取栏目LinkLabel)
        ' The first two roots are checked. Each should yield a task named 自动采集- plus the node
        ' text, saved to the file TaskFile gives. After StartProgram, the loaded missions must be
        ' exactly these names.
        Dim picked = tool.TreeView1.Nodes.Cast(Of TreeNode).Take(2).ToList
        picked.ForEach(Sub(n) n.Checked = True)
        Dim shown = Answering(Sub() tool.批量创建任务Button.PerformClick())
        shown.AddRange(WaitFor(Function() Not tool.ProgressBar1.Visible))
        Assert.Contains("成功创建任务", shown)
        Dim names = picked.Select(Function(n) "自动采集-" & n.Text).ToArray
        Assert.All(names, Sub(n) Assert.True(File.Exists(TaskFile(n))))
        StartProgram()
        Assert.Equal(names.OrderBy(Function(n) n), Runing.Missions.Keys.OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub BatchCreateRefusesANodeTaggedForAutomaticCollection()
        Dim tool = OpenTool(Dede)
        ClickLink(tool.获取栏目LinkLabel)
        Dim node = tool.TreeView1.Nodes(0)
        ' A node whose Tag is 自动采集 makes the run report the rule error. The Task folder under
        ' StartupPath must then either not exist or hold no files.
        node.Tag = "自动采集"
        node.Checked = True
        Dim shown = Answering(Sub() tool.批量创建任务Button.PerformClick())
        shown.AddRange(WaitFor(Function() Not tool.ProgressBar1.Visible))
        Assert.Contains("采集规则有误,请重新设置采集规则再添加入任务", shown)
        Assert.False(Directory.Exists(Path.Combine(StartupPath, "Task")) AndAlso Directory.GetFiles(Path.Combine(StartupPath, "Task")).Length > 0)
    End Sub
End Class

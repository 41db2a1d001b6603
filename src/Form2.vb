' Collects suggestion terms for each seed in a semicolon-separated field by querying a completion
' service on a worker thread, and grows a TreeView and a nested Hashtable in step. The user can
' then prune the result, write it into a site database as categories, or turn the site's fetched
' categories into acquisition tasks. The collection, category-insert and task workers each run on
' their own thread and reach controls through Invoke or BeginInvoke. Each ends with a UI callback
' (ReFresh, CategoriesAdded, TasksAdded) that restores the controls. SiteMap holds every term seen
' in a run, and its count sizes the category-insert progress bar.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Public Partial Class Form2
    ''' <summary>
    ''' Seeds from the last file drop or start, replaced by each start and cleared by the clear
    ''' link.
    ''' </summary>
    Dim sites As String()
    ''' <summary>
    ''' Root of the nested term tables, with one key per seed; it is rebuilt at the start of each
    ''' run.
    ''' </summary>
    Dim termTree As Hashtable
    ''' <summary>
    ''' Every seed and term collected in the current run, checked to skip duplicates across the
    ''' whole run; pruning removes entries so its count matches the remaining tree.
    ''' </summary>
    Dim SiteMap As New List(Of String)
    ''' <summary>
    ''' Set on the UI thread and polled by the collection worker before each request and after each
    ''' branch.
    ''' </summary>
    Dim stopRequested As Boolean
    ''' <summary>
    ''' The chosen site's connection: both database actions refuse to run while it is Nothing, and
    ''' choosing another site clears it.
    ''' </summary>
    Dim net As 公共.Website
    ''' <summary>
    ''' Category description read when the insert starts, and written into every DedeCMS row.
    ''' </summary>
    Dim updir As String
    Dim upnodeid As String
    ''' <summary>
    ''' Name of the chosen site, given to each task's upload rules.
    ''' </summary>
    Dim databaseName As String
    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Selecting index 0 raises SelectedIndexChanged, which sets databaseName for the first
    ''' configured site.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        站点名称ComboBox.Items.Clear()
        For Each item As KeyValuePair(Of String, Runing.ApplicationData.DataBaseConfig) In Runing.AppInfo.DataBases
            站点名称ComboBox.Items.Add(item.Key)
        Next
        If 站点名称ComboBox.Items.Count > 0 Then
            站点名称ComboBox.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Dropped text is left to the control; for files, only .txt files are read, and each file's
    ''' content becomes one semicolon-separated group.
    ''' </summary>
    Private Sub TextBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBox1.DragDrop
        If e.Data.GetDataPresent(DataFormats.Text) Then
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim strs As String() = e.Data.GetData(DataFormats.FileDrop)
            Dim out As New List(Of String)
            For i As Integer = 0 To UBound(strs)
                If Not Path.GetExtension(strs(i)).ToLower = ".txt" Then
                    Continue For
                End If
                Dim st As String = 公共.ReadFileContent(strs(i)).Trim
                ' An empty file is skipped, which also keeps the Substring calls below in range.
                If st.Length = 0 Then Continue For
                ' One leading and one trailing semicolon are stripped so the join adds no empty
                ' seeds: files ";a;b;" and "c" give "a;b" and "c", joined "a;b;c", three sites.
                If st.Substring(0, 1) = ";" Then
                    st = st.Substring(1)
                End If
                If st.Substring(st.Length - 1, 1) = ";" Then
                    st = st.Substring(0, st.Length - 1)
                End If
                out.Add(st)
            Next
            sites = Join(out.ToArray, ";").Split(";")
            GroupBox2.Text = "站点(共" & sites.Length & "个)"
            ' Setting the text raises TextChanged, which enables the start button.
            TextBox1.Text = Join(out.ToArray, ";")
        End If
    End Sub

    ''' <summary>
    ''' Only the first dropped file's extension is checked here, so DragDrop filters the list again;
    ''' a non-.txt file list leaves the effect at its default.
    ''' </summary>
    Private Sub TextBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBox1.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim st As String() = e.Data.GetData(DataFormats.FileDrop)
            If st.Length > 0 AndAlso Path.GetExtension(st(0)).ToLower = ".txt" Then
                e.Effect = DragDropEffects.Copy
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub 清空词LinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles 清空词LinkLabel.LinkClicked
        sites = Nothing
        TextBox1.ResetText()
        GroupBox2.Text = "站点"
    End Sub

    ''' <summary>
    ''' Start is allowed only while the field holds non-blank text.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        开始采词Button.Enabled = TextBox1.Text.Trim.Length <> 0
    End Sub

    Private Sub 开始采词Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 开始采词Button.Click
        ' The button caption doubles as the run state: "开始采词" means idle.
        If 开始采词Button.Text = "开始采词" Then
            已采词TreeView.Nodes.Clear()
            termTree = New Hashtable
            ' Seeds are read again from the field at start, so typed edits count and the dropped
            ' list is replaced.
            sites = TextBox1.Text.Trim.Split(";")
            GroupBox2.Text = "站点(共" & sites.Length & "个)"
            采词进度ProgressBar.Maximum = sites.Length
            采词进度ProgressBar.Value = 0
            采词进度Panel.Visible = True
            开始采词Button.Text = "停止采词"
            ' Reset before the worker starts, so a stop from the last run does not end the new one
            ' at once.
            stopRequested = False
            ' The depth from NumericUpDown1 is passed as an Object and converted to the Integer
            ' parameter 页数.
            Dim 采集线程 As New Threading.Thread(AddressOf 开始采集)
            采集线程.Start(NumericUpDown1.Value)
        Else
            ' The button offers a new start only when ReFresh reports that this worker has ended.
            开始采词Button.Enabled = False
            ' The worker notices the flag at its next check, then ends through ReFresh.
            stopRequested = True
        End If

    End Sub
    '采集所填写的地址
    Private Sub 开始采集(ByVal 页数 As Integer)
        ' The run keeps its own seeds: the clear link and a dropped file replace the field meanwhile.
        Dim sites As String() = Me.sites
        ' One cookie container is shared by every request in the run.
        Dim cookie As CookieContainer = Runing.GetCookie
        SiteMap = New List(Of String)
        termTree = New Hashtable
        For i As Integer = 0 To UBound(sites)
            ' A seed is skipped if it repeats, or if an earlier seed's search already collected it
            ' as a term.
            If SiteMap.Contains(sites(i)) Then
                Continue For
            End If
            SiteMap.Add(sites(i))

            ' Invoke waits until the UI thread has made the root node, so tn can take children
            ' right away; a Nothing parent marks a root.
            Dim tn As TreeNode = Me.Invoke(New AddNodeCallback(AddressOf TreeView1_创建节点), New Object() {Nothing, sites(i)})
            ' termTree mirrors the tree. Each key is a term and its value is a Hashtable of that
            ' term's children, starting from one table per seed. The drag-drop pruning walks it by
            ' the node's full path.
            termTree.Add(sites(i), New Hashtable())
            搜索(tn.Nodes, termTree(sites(i)), sites(i), 1, 页数, cookie, SiteMap)
            ' Stop is checked only after a seed's whole search has returned.
            If stopRequested Then
                Exit For
            End If
        Next
        ' BeginInvoke lets the worker end without waiting; ReFresh runs whether the run finished
        ' or stopped.
        Me.BeginInvoke(New UiRefreshCallback(AddressOf ReFresh))
    End Sub

    Public Delegate Function AddNodeCallback(ByVal 节点 As TreeNodeCollection, ByVal 标题 As String) As TreeNode
    Private Function TreeView1_创建节点(ByVal 节点 As TreeNodeCollection, ByVal 标题 As String) As TreeNode
        ' Only root nodes step the collection progress bar, whose maximum is the seed count, so
        ' skipped seeds leave it short of full.
        If 节点 Is Nothing Then
            采词进度ProgressBar.Value += 1
            Dim newNode As TreeNode = 已采词TreeView.Nodes.Add(标题)
            newNode.EnsureVisible()
            Return newNode
        Else

            Dim newNode As TreeNode = 节点.Add(标题)
            newNode.EnsureVisible()
            Return newNode
        End If
    End Function
    Public Delegate Sub UiRefreshCallback()
    Private Sub ReFresh()
        采词进度Panel.Visible = False
        已采词TreeView.CollapseAll()
        开始采词Button.Text = "开始采词"
        开始采词Button.Enabled = TextBox1.Text.Trim.Length <> 0
        ' The count covers seeds and every collected term.
        Label3.Text = "共采集 " & SiteMap.Count & " 个站点"
    End Sub

    '递归采集
    Private Sub 搜索(ByRef 节点 As TreeNodeCollection, ByRef subtree As Hashtable, ByVal 标题 As String, ByVal 页码 As Integer, ByVal 最大页码 As Integer, ByVal cookie As CookieContainer, ByRef 采集的列表 As List(Of String))
        ' Checked on entry so that after a stop, pending recursion ends before sending another
        ' request.
        If stopRequested Then Exit Sub
        Dim 新节点 As TreeNode
        Dim url As String = "http://www.google.com/complete/search?q=" & 标题
        Try
            Dim html As String = Runing.ReadUrl(url, cookie, Nothing, Nothing, True, False, Nothing)
            ' Greedy and Singleline, so the match runs from the first "[" to the last "]" of the
            ' reply.
            Dim r As Match = Regex.Match(html, "\[.*\]", RegexOptions.Singleline)
            If r.Value.Length > 0 Then
                Dim 节点标题 As String
                ' Each outer match runs from a "[" to the next comma; the inner pattern takes the
                ' text after "['" up to the comma, so "['abc'," gives "abc".
                For Each i As Match In Regex.Matches(r.Value, "\['?.*?'?,", RegexOptions.Singleline)
                    节点标题 = Regex.Match(i.Value, "\['(.*?)'?,").Groups(1).Value.Trim
                    ' The list is run-wide, so a term appears once in the whole tree even if
                    ' several parents suggest it.
                    If 采集的列表.Contains(节点标题) Then
                        Continue For
                    Else
                        采集的列表.Add(节点标题)
                        ' At the last level, nodes are added as terms are found; at other levels,
                        ' the loop below adds each node just before searching it. With 最大页码 = 2, a
                        ' seed's terms are shown and queried, and their results become leaves.
                        If 页码 = 最大页码 Then
                            新节点 = Me.Invoke(New AddNodeCallback(AddressOf TreeView1_创建节点), New Object() {节点, 节点标题})
                        End If
                        ' Each new term gets its own empty table, mirroring the node that holds
                        ' its children.
                        subtree.Add(节点标题, New Hashtable)
                    End If
                Next

                ' Walks only this call's new terms, in Hashtable order rather than reply order.
                If 页码 <> 最大页码 Then
                    For Each i As DictionaryEntry In subtree
                        新节点 = Me.Invoke(New AddNodeCallback(AddressOf TreeView1_创建节点), New Object() {节点, i.Key})
                        搜索(新节点.Nodes, i.Value, i.Key, 页码 + 1, 最大页码, cookie, 采集的列表)
                        ' A stop ends this level after the current branch.
                        If stopRequested Then Exit Sub
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' Only between runs: the worker walks and fills these tables and SiteMap while it runs.
        If 已采词TreeView.SelectedNode IsNot Nothing AndAlso 开始采词Button.Text = "开始采词" Then
            ' Dropping a dragged tree node on the form prunes it. The node's full path walks the
            ' nested tables: "a\b\c" gives termTree("a")("b").Remove("c"). The first element keys termTree
            ' and the last is removed from its parent table.
            Dim 路径 As String() = 已采词TreeView.SelectedNode.FullPath.Split(CChar(已采词TreeView.PathSeparator))
            ' Walks the nested tables from the seed's table down to the parent of the dropped
            ' node.
            Dim 表 As Hashtable = termTree(路径(0))
            For i As Integer = 1 To UBound(路径) - 1
                表 = 表(路径(i))
            Next
            表.Remove(路径(UBound(路径)))
            移除节点(已采词TreeView.SelectedNode)
            If 已采词TreeView.SelectedNode.Parent Is Nothing Then
                已采词TreeView.Nodes.Remove(已采词TreeView.SelectedNode)
            Else
                已采词TreeView.SelectedNode.Parent.Nodes.Remove(已采词TreeView.SelectedNode)
            End If
            ' Shows the reduced count after pruning.
            Label3.Text = "共采集 " & SiteMap.Count & " 个站点"
        End If
    End Sub

    ''' <summary>
    ''' Removes the node's text and every descendant's text from SiteMap. A child with children
    ''' removes its own text in the recursive call, and the second Remove then finds nothing.
    ''' </summary>
    Private Sub 移除节点(ByVal 节点 As TreeNode)
        For Each t As TreeNode In 节点.Nodes
            If t.Nodes.Count > 0 Then
                移除节点(t)
            End If
            SiteMap.Remove(t.Text)
        Next
        SiteMap.Remove(节点.Text)
    End Sub

    Private Sub 已采词TreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles 已采词TreeView.MouseDown
        ' The drag starts as soon as the mouse goes down on a node; dropping it on the form prunes
        ' it through Form2_DragDrop.
        Dim hitNode As TreeNode = Me.已采词TreeView.HitTest(e.Location).Node()
        If hitNode IsNot Nothing Then
            Me.已采词TreeView.SelectedNode = hitNode
            Me.已采词TreeView.DoDragDrop(Me.已采词TreeView.SelectedNode, DragDropEffects.Move)
        End If
    End Sub

    Private Sub 已采词TreeView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles 已采词TreeView.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
        End If
    End Sub

    Private Sub Form2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Only a dragged TreeNode is accepted on the form; other data keeps the default effect.
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub 创建栏目Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 创建栏目Button.Click
        If net Is Nothing Then
            MessageBox.Show("请选择有效的连接数据库进行登录", "增加到数据库", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' DedeCMS needs a category description, because it becomes updir.
        If net.生成系统类型 = 公共.Website.SystemType.DedeCMS AndAlso 栏目描述ComboBox.Text.Trim.Length = 0 Then
            MessageBox.Show("请选择一个栏目", "增加到数据库", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        updir = 栏目描述ComboBox.Text.Trim
        ' The bar's maximum is the collected term count, and each inserted node steps it once.
        ProgressBar1.Maximum = SiteMap.Count
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True


        ' Only DedeCMS and PHPCMS have an insert path.
        Select Case net.生成系统类型
            Case 公共.Website.SystemType.DedeCMS
                Dim 批量新建一级栏目 As New Threading.Thread(AddressOf dede)
                批量新建一级栏目.Start(已采词TreeView.Nodes)
            Case 公共.Website.SystemType.PHPCMS
                Dim 批量新建一级栏目 As New Threading.Thread(AddressOf phpcms)
                批量新建一级栏目.Start(已采词TreeView.Nodes)
        End Select
    End Sub
    ''' <summary>
    ''' Walks the collected tree depth first and inserts each node as a row before its children.
    ''' This leaves the parent's new id in its Tag before any child reads it. Runs on a worker
    ''' thread and reads tree nodes directly.
    ''' </summary>
    Private Sub dede(ByVal 节点 As TreeNodeCollection, Optional ByVal 层级 As Integer = 0)
        Dim ra As New Random
        Dim cause As String = String.Empty
        For Each t As TreeNode In 节点
            Dim ttid As New List(Of String)
            ' Every sibling text, the node's own included, is a candidate for its comma-separated
            ' keyword list.
            For i As Integer = 0 To 节点.Count - 1
                ttid.Add(节点(i).Text)
            Next
            Dim n As Integer
            Dim sql As String
            Dim ks As New StringBuilder
            Do
                If ttid.Count = 0 Then Exit Do
                n = ra.Next(ttid.Count)
                ' The +1 counts a comma even for the first pick. With siblings "alpha" and "beta":
                ' 0+5+1 fits, then 5+4+1 fits, giving "alpha,beta". The first pick that does not
                ' fit ends the list, even if shorter ones remain.
                If ks.Length + ttid(n).Length + 1 > 38 Then
                    Exit Do
                End If
                ks.Append(IIf(ks.Length > 0, ",", String.Empty) & ttid(n))
                ttid.RemoveAt(n)
                ' The list ends once it reaches 38 characters.
                If ks.Length >= 38 Then
                    Exit Do
                End If
            Loop
            ' Root nodes get "0" (the Integer converts to a String); other nodes get the ids of their
            ' parent and of their top node, which each node's insert left in its Tag.
            Dim parentid As String = 0
            Dim topid As String = 0
            If Not t.Parent Is Nothing Then
                parentid = t.Parent.Tag
                Dim top As TreeNode = t.Parent
                ' Climbs to the root to find the top-level id.
                Do While top.Parent IsNot Nothing : top = top.Parent : Loop
                topid = top.Tag
            End If
            Dim pinyin As String = 公共.StringHelper.获取拼音(t.Text)
            ' The VALUES list is positional, so its order must match the table's columns; every
            ' inserted value passes through EscapeSql.
            sql = "INSERT INTO dede_arctype VALUES('','" & EscapeSql(parentid) & "','" & EscapeSql(topid) & "','" & EscapeSql(t.Text) & "','" & EscapeSql(pinyin) & "','0','" & EscapeSql(updir) & "','" & EscapeSql(ks.ToString) & "','" & EscapeSql(ks.ToString) & "','" & EscapeSql(parentid) & "','" & EscapeSql(t.Text) & "');"
            ' The new row's id is read on the insert's own connection.
            Dim ids As DataTable = net.akm(sql & "SELECT LAST_INSERT_ID();", cause, False)
            ' If no id comes back, Tag stays unset and this node's children get an empty parent
            ' id.
            If ids IsNot Nothing Then t.Tag = ids.Rows(0)(0)
            ' This second insert's result is not checked; cause receives any message.
            sql = "INSERT INTO dede_scores VALUES('" & EscapeSql(t.Text) & "','" & EscapeSql(t.Text) & "','" & EscapeSql(t.Text) & "');"
            net.登陆数据库(sql, cause)
            ' One progress step per inserted node.
            Me.BeginInvoke(New MethodInvoker(AddressOf update))
            If t.Nodes.Count > 0 Then
                dede(t.Nodes, 层级 + 1)
            End If
        Next
        ' Only the outermost call reports completion, after the whole tree is done.
        If 层级 = 0 Then
            Me.BeginInvoke(New MethodInvoker(AddressOf CategoriesAdded))
        End If
    End Sub

    ''' <summary>
    ''' Same walk and keyword picking as dede, but the row stores only the parent id and no second
    ''' insert is made.
    ''' </summary>
    Private Sub phpcms(ByVal 节点 As TreeNodeCollection, Optional ByVal 层级 As Integer = 0)
        Dim ra As New Random
        Dim cause As String = String.Empty
        For Each t As TreeNode In 节点
            Dim ttid As New List(Of String)
            For i As Integer = 0 To 节点.Count - 1
                ttid.Add(节点(i).Text)
            Next
            Dim n As Integer
            Dim sql As String
            Dim ks As New StringBuilder
            Do
                If ttid.Count = 0 Then Exit Do
                n = ra.Next(ttid.Count)
                If ks.Length + ttid(n).Length + 1 > 38 Then
                    Exit Do
                End If
                ks.Append(IIf(ks.Length > 0, ",", String.Empty) & ttid(n))
                ttid.RemoveAt(n)
                If ks.Length >= 38 Then
                    Exit Do
                End If
            Loop
            Dim parentid As String = 0
            If Not t.Parent Is Nothing Then
                parentid = t.Parent.Tag
            End If
            Dim pinyin As String = 公共.StringHelper.获取拼音(t.Text)
            ' A fixed literal, inserted without escaping.
            Dim guid As String = "html_name"
            sql = "INSERT INTO v9_category VALUES('','" & EscapeSql(parentid) & "','" & EscapeSql(t.Text) & "','" & EscapeSql(pinyin) & "','" & guid & "','" & EscapeSql(ks.ToString) & "','" & EscapeSql(t.Text) & "');"
            Dim ids As DataTable = net.akm(sql & "SELECT LAST_INSERT_ID();", cause, False)
            If ids IsNot Nothing Then t.Tag = ids.Rows(0)(0)
            Me.BeginInvoke(New MethodInvoker(AddressOf update))
            If t.Nodes.Count > 0 Then
                phpcms(t.Nodes, 层级 + 1)
            End If
        Next
        If 层级 = 0 Then
            Me.BeginInvoke(New MethodInvoker(AddressOf CategoriesAdded))
        End If
    End Sub

    ''' <summary>
    ''' Doubles backslashes, then doubles single quotes: "O'B\x" becomes "O''B\\x"; Nothing gives an
    ''' empty string.
    ''' </summary>
    Private Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    Private Sub update()
        ' Runs on the UI thread through BeginInvoke, once per node or task.
        ProgressBar1.Value += 1
    End Sub
    Private Sub CategoriesAdded()
        ProgressBar1.Visible = False
        MessageBox.Show("导入一级栏目完成", "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' Rebuilds TreeView1 from the site's category table, using the builder for its system type;
    ''' the selection links and the task button are enabled only if nodes result.
    ''' </summary>
    Private Sub 获取栏目LinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles 获取栏目LinkLabel.LinkClicked
        TreeView1.Nodes.Clear()
        If 站点名称ComboBox.SelectedItem IsNot Nothing Then
            Dim db As String = 站点名称ComboBox.SelectedItem
            Dim info As DataTable = Runing.GetCategory(db, net, String.Empty)
            ' A site that gives no table leaves the tree empty.
            If info IsNot Nothing Then
            Select Case net.生成系统类型
                Case 公共.Website.SystemType.DedeCMS
                    Runing.SetDEDEArcType(info, TreeView1.Nodes, 0)
                Case 公共.Website.SystemType.WordPress
                    Runing.SetWordPressArcType(info, TreeView1.Nodes, 0)
                Case 公共.Website.SystemType.Fangwei
                    Runing.SetFangweiArcType(info, TreeView1.Nodes, 0)
                Case 公共.Website.SystemType.Dz
                    Runing.SetDiscuzArcType(info, TreeView1.Nodes, 0)
                Case 公共.Website.SystemType.PHPWind
                    Runing.SetPHPWindArcType(info, TreeView1.Nodes, 0)
                Case 公共.Website.SystemType.DiGuo
                    Runing.SetDiguoArcType(info, TreeView1.Nodes, 0)
                Case 公共.Website.SystemType.PHPCMS
                    Runing.SetPhpCMSArcType(info, TreeView1.Nodes, 0)
            End Select
            End If
        End If
        全选LinkLabel.Enabled = TreeView1.Nodes.Count > 0
        全不选LinkLabel.Enabled = TreeView1.Nodes.Count > 0
        批量创建任务Button.Enabled = TreeView1.Nodes.Count > 0
    End Sub

    Private Sub 全选LinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles 全不选LinkLabel.LinkClicked, 全选LinkLabel.LinkClicked
        ' Both links share this handler; the sender decides whether to check or uncheck.
        Dim ckv As Boolean = sender Is 全选LinkLabel
        TreeView2Check(TreeView1.Nodes, ckv)
    End Sub


    ''' <summary>
    ''' Sets the check state of every node at every depth below the given collection.
    ''' </summary>
    Private Sub TreeView2Check(ByVal node As TreeNodeCollection, ByVal ckv As Boolean)
        For Each t As TreeNode In node
            t.Checked = ckv
            If t.Nodes.Count > 0 Then
                TreeView2Check(t.Nodes, ckv)
            End If
        Next
    End Sub
    Private Sub 站点名称ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles 站点名称ComboBox.SelectedIndexChanged
        If 站点名称ComboBox.SelectedItem IsNot Nothing Then
            databaseName = 站点名称ComboBox.SelectedItem
            ' The next 获取栏目 reaches the newly chosen site; until then no tree of the old one is offered.
            net = Nothing
            TreeView1.Nodes.Clear()
            全选LinkLabel.Enabled = False : 全不选LinkLabel.Enabled = False : 批量创建任务Button.Enabled = False
        End If
    End Sub


    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.Node.Nodes.Count > 0 Then
            ' A right click on a parent flips all its descendants to the opposite of its first
            ' child's state: if the first child is checked, all become unchecked.
            TreeView2Check(e.Node.Nodes, Not e.Node.Nodes(0).Checked)
        End If
    End Sub

    Private Sub 批量创建任务Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 批量创建任务Button.Click
        ' Counts nodes at every depth, but the bar steps only for checked nodes that become tasks.
        Dim counts As Integer = TreeView1.GetNodeCount(True)
        ProgressBar1.Maximum = counts
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        ' Creates and saves the thumbnail case the tasks refer to, once.
        If Not Runing.AppInfo.ThumbnailCases.ContainsKey("自动采集") Then
            Runing.AppInfo.ThumbnailCases.Add("自动采集", New Runing.ApplicationData.ThumbnailCase("自动采集", New Point(230, 0)))
            Runing.AppInfo.Save()
        End If
        Dim taskThread As New Threading.Thread(AddressOf AddCheckedTasks)
        taskThread.Start(TreeView1.Nodes)
    End Sub
    ''' <summary>
    ''' Visits every node depth first, making tasks from checked ones; children are visited whether
    ''' or not their parent is checked.
    ''' </summary>
    Private Sub AddCheckedTasks(ByVal nd As TreeNodeCollection, Optional ByVal 层级 As Integer = 0)
        For Each t As TreeNode In nd
            If t.Checked Then
                AddTask(t)
            End If
            If t.Nodes.Count > 0 Then
                AddCheckedTasks(t.Nodes, 层级 + 1)
            End If
        Next
        If 层级 = 0 Then
            Me.BeginInvoke(New MethodInvoker(AddressOf TasksAdded))
        End If
    End Sub

    ''' <summary>
    ''' 在线程中创建一个任务节点到列表里
    ''' </summary>
    ''' <param name="nd"></param>
    ''' <remarks></remarks>
    Private Sub AddTask(ByVal nd As TreeNode)
        ' The node's Tag, set by the category builder, becomes the task's Typeid.
        Dim tag As String = nd.Tag
        Dim t_title As String = nd.Text
        Dim t_url As String = "自动采集"
        Dim uploadRules As New Runing.UpRules("自动采集规则")
        If tag <> "自动采集" Then

            With uploadRules
                .Database(databaseName)
                .SystemType(net.生成系统类型)
                .LitPicName("自动采集")
                .WaterMarkName(String.Empty)
                .PseBody(False)
                .PseTitle(False)
                .PseudoStaticImageLink(True)
                .KeyLinkName(String.Empty)
                .TagName("替换为")
                .BodyName("KeyI")
                .LikeNum("100-100")
                .Source(String.Empty)
                .Click("100-100")
                .Arcrank(0)
                .Typeid(tag)
                .TypeName(t_title)
                .Typeid2(t_url)
                .TypeName2(String.Empty)
                .AppKey(String.Empty)
                .AppSecret(String.Empty)
                .Pid(String.Empty)
                .UpToFtp(False)
                .Tags = New Dictionary(Of String, String)
                ' Names of the node and its siblings are joined into the "栏目链接" tag.
                Dim pnodesname As New List(Of String)
                Dim pnodes As TreeNodeCollection
                If nd.Parent Is Nothing Then
                    pnodes = TreeView1.Nodes
                Else
                    pnodes = nd.Parent.Nodes
                End If

                For Each n As TreeNode In pnodes
                    pnodesname.Add(n.Text)
                Next
                .Tags.Add("栏目链接", Join(pnodesname.ToArray, ","))
                Select Case net.生成系统类型
                    Case 公共.Website.SystemType.DedeCMS
                        .MediasDir("/{typedir}/{timestamp}{rand}.html")
                        .AddonSavetype("/list/{typedir}/")
                        .ChannelTypeid("product")
                        .AddTable("身体按摩仪器加盟")
                    Case 公共.Website.SystemType.DiGuo
                    Case 公共.Website.SystemType.Dz
                    Case 公共.Website.SystemType.PHPCMS
                    Case 公共.Website.SystemType.WordPress
                        .MediasDir("/{typeid}/{timestamp}{rand}.html")
                        .AddonSavetype("/?cat={typeid}")
                    Case 公共.Website.SystemType.Fangwei
                End Select
            End With
        Else
            ' Shown from the UI thread: Mono's WinForms crashes on a box opened by this worker.
            Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("采集规则有误,请重新设置采集规则再添加入任务", "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Warning)))
            Exit Sub
        End If
        ' The shared task dictionary is created on first use.
        If Runing.Missions Is Nothing Then
            Runing.Missions = New Dictionary(Of String, Runing.AcquisitionTask)
        End If
        Dim ListItem As Runing.AcquisitionTask = New Runing.AcquisitionTask
        With ListItem
            .WebInterface = net
            .SetWebsite("自动采集")
            .PidAcquisition = New Dictionary(Of String, String)
            .PidAcquisition.Add("链接提取", "link")
            .SetPage(New Point(1, 20))
            .SetPriceRange(PointF.Empty)
            .SetCaseName(nd.Text)
            .SetUrl("自动采集:" & nd.Text)
            .SetRatePage(0)
            .SetCaption("自动采集-" & nd.Text)
            .SetDataLocation(System.Windows.Forms.Application.StartupPath & "\_data\Misson\")
            .SetExecute(True)
            .SetPicLocation(String.Empty)
            .SetUploadRules(uploadRules)
            .SetRateRnd(True)
        End With

        ' Tasks are keyed by caption "自动采集-" plus the node text, so a same-named category replaces
        ' the earlier task and keeps its completed-result id.
        If Runing.Missions.ContainsKey(ListItem.GetCaption()) Then
            ListItem.SetCompleteResultId(Runing.Missions(ListItem.GetCaption()).GetCompleteResultId())
            Runing.Missions.Item(ListItem.GetCaption()) = ListItem
            ListItem.SaveConfig()
            Me.BeginInvoke(New MethodInvoker(AddressOf update))
        Else
            Runing.Missions.Add(ListItem.GetCaption(), ListItem)
            ListItem.SaveConfig()
            Me.BeginInvoke(New MethodInvoker(AddressOf update))
        End If
    End Sub
    Private Sub TasksAdded()
        ProgressBar1.Visible = False
        ' Runs on the UI thread after every checked node has been processed.
        Runing.AddMissionList()
        MessageBox.Show("成功创建任务", "创建采集任务", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
End Class

' Handles the collector window's task grid and its category tree. Clicks on column 0 keep each
' row's AcquisitionTask execute flag in step with its checkbox. Clicks on column 7 rebuild
' EditChooseMissions from the checked rows and may call EditMissions. Choosing a site shows either
' the category tree or the keyword group. When no category cache exists, Start launches a worker
' thread that downloads and parses the category pages into nested dictionaries, reports through
' UpdateProgress, and hands the result to BuildGuangTree via Mform.Invoke.
Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Text
Partial Public Module Runing
#Region "淘宝采集"
    ''' <summary>
    ''' Acts only on header clicks, where RowIndex is below zero. The guard also needs a current
    ''' row, because cell 1 of that row is selected before the loop.
    ''' </summary>
    Private Sub OnHeaderCellClick(ByVal e As Object, ByVal as_ As System.Windows.Forms.DataGridViewCellEventArgs)
        If _collector.GetPageGrid().Rows.Count = 0 OrElse _collector.GetPageGrid().CurrentRow Is Nothing Then Exit Sub
        ' Static keeps the state across clicks. It starts at True, so the first header click on
        ' column 0 flips it to False and unticks every row, and the second click ticks them all.
        Static _allTicked As Boolean = True
        If as_.ColumnIndex = 0 AndAlso as_.RowIndex < 0 Then
            _allTicked = Not _allTicked
            _collector.GetPageGrid().CurrentRow.Cells(1).Selected = True
            For i As Integer = 0 To _collector.GetPageGrid().Rows.Count - 1
                ' The grid cell and the task flag are set together so the task list matches what
                ' the user sees. Each row's Tag must be an AcquisitionTask, or DirectCast throws.
                _collector.GetPageGrid().Rows(i).Cells(_collector.GetSeqColumn().Name).Value = _allTicked
                DirectCast(_collector.GetPageGrid().Rows(i).Tag, AcquisitionTask).SetExecute(_allTicked)
            Next
        ElseIf as_.ColumnIndex = 7 AndAlso as_.RowIndex < 0 Then
            ' Starts False, so the first click on column 7's header checks every row and fills the
            ' selection with all tasks. The next click unchecks them and leaves the selection
            ' empty.
            Static _chooseAllChecked As Boolean
            _chooseAllChecked = Not _chooseAllChecked
            _collector.GetPageGrid().CurrentRow.Cells(1).Selected = True
            If EditChooseMissions Is Nothing Then EditChooseMissions = New List(Of AcquisitionTask)
            ' The selection is rebuilt from scratch on each click, and EditValue is emptied with
            ' it.
            EditChooseMissions.Clear()
            EditValue.Clear()
            For i As Integer = 0 To _collector.GetPageGrid().Rows.Count - 1
                _collector.GetPageGrid().Rows(i).Cells(_collector.GetStopColumn().Name).Value = _chooseAllChecked
                If _chooseAllChecked Then EditChooseMissions.Add(_collector.GetPageGrid().Rows(i).Tag)
            Next
            ' Editing opens at once only when ForceEditMessage is set and the export split button
            ' carries a Tag.
            If ForceEditMessage AndAlso _collector.GetExportSplitButton().Tag IsNot Nothing Then EditMissions()
        End If
    End Sub
    ''' <summary>
    ''' Per-row counterpart of OnHeaderCellClick for data rows of columns 0 and 7.
    ''' </summary>
    Private Sub OnCellContentClick(ByVal e As Object, ByVal as_ As System.Windows.Forms.DataGridViewCellEventArgs)
        If as_.ColumnIndex = 0 AndAlso as_.RowIndex >= 0 Then
            ' EditedFormattedValue is read because a checkbox's Value is not yet committed when
            ' the content click fires. It already holds the state the user just set.
            Dim b As Boolean = _collector.GetPageGrid().Rows(as_.RowIndex).Cells(_collector.GetSeqColumn().Name).EditedFormattedValue
            DirectCast(_collector.GetPageGrid().Rows(as_.RowIndex).Tag, AcquisitionTask).SetExecute(b)
        ElseIf as_.ColumnIndex = 7 AndAlso as_.RowIndex >= 0 Then
            If EditChooseMissions Is Nothing Then EditChooseMissions = New List(Of AcquisitionTask)
            EditChooseMissions.Clear()
            EditValue.Clear()
            ' Every row is rescanned, so the selection follows grid order rather than click order.
            For i As Integer = 0 To _collector.GetPageGrid().Rows.Count - 1
                If _collector.GetPageGrid().Rows(i).Cells(_collector.GetStopColumn().Name).EditedFormattedValue Then
                    EditChooseMissions.Add(_collector.GetPageGrid().Rows(i).Tag)
                End If
            Next
            If ForceEditMessage AndAlso _collector.GetExportSplitButton().Tag IsNot Nothing Then EditMissions()
        End If
    End Sub
    ''' <summary>
    ''' vi shows or hides the loading indicator, vb the progress bar and vs sets the status text. A
    ''' negative vv keeps the current value, and a vt of zero or less keeps the maximum. Value is
    ''' assigned before Maximum, so a new value must fit within the old maximum.
    ''' </summary>
    Private Sub UpdateProgress(ByVal vi As Boolean, ByVal vs As String, ByVal vb As Boolean, ByVal vv As Integer, ByVal vt As Integer)
        Mform.loading.Visible = vi
        Mform.Progress.Visible = vb
        Mform.StateText.Text = vs
        If vv >= 0 Then Mform.Progress.Value = vv
        If vt > 0 Then Mform.Progress.Maximum = vt
    End Sub
    ''' <summary>
    ''' A download starts only when the chosen site has no cached categories. The site combo box
    ''' then stays disabled until a tree builder runs on the UI thread.
    ''' </summary>
    Private Sub OnStartClick2(ByVal e As Object, ByVal as_ As System.EventArgs)
        _collector.GetProgressLabel().Visible = True
        Dim t As Threading.Thread
        Select Case _collector.采集网站ComboBox.SelectedIndex
            Case 0
                If GuangClassify Is Nothing Then
                    _collector.采集网站ComboBox.Enabled = False
                    t = New System.Threading.Thread(AddressOf FetchGuangCategories)
                    t.Start()
                End If
            Case 1
                If AitaobaoClassify Is Nothing Then
                    _collector.采集网站ComboBox.Enabled = False
                    t = New System.Threading.Thread(AddressOf GetAitaobaoClassList)
                    t.Start()
                End If
        End Select
        ' Start is disabled whether or not a thread was started. It is enabled again by a tree
        ' builder called with erro True, or by OnSiteChanged when nothing is cached.
        _collector.GetStartButton().Enabled = False
    End Sub
    Private Sub OnSiteChanged(ByVal e As Object, ByVal as_ As System.EventArgs)
        ' The sender must be a ComboBox. A negative index (no selection) leaves the form
        ' unchanged.
        Dim indexs As Integer = DirectCast(e, ComboBox).SelectedIndex
        If indexs >= 0 Then
            _collector.GetSiteTree().Nodes.Clear()
            Select Case indexs
                Case 0
                    _collector.GetTargetGroup().Visible = True
                    _collector.GetKeywordGroup().Visible = False
                    ' With a cache the tree is drawn at once and Start stays off, since there is
                    ' nothing to download.
                    If GuangClassify Is Nothing Then
                        _collector.GetStartButton().Enabled = True
                    Else
                        _collector.GetStartButton().Enabled = False
                        BuildGuangTree(GuangClassify, False)
                    End If
                Case 1
                    _collector.GetTargetGroup().Visible = True
                    _collector.GetKeywordGroup().Visible = False
                    If AitaobaoClassify Is Nothing Then
                        _collector.GetStartButton().Enabled = True
                    Else
                        _collector.GetStartButton().Enabled = False
                        BuildAitaobaoTree(AitaobaoClassify, False)
                    End If
                ' The keyword site needs no category tree, so its group fills the panel instead.
                Case 2
                    _collector.GetTargetGroup().Visible = False
                    _collector.GetKeywordGroup().Visible = True
                    _collector.GetKeywordGroup().Dock = DockStyle.Fill
            End Select
            ' The end-page box is disabled only when the selected item equals the fixed text
            ' compared here.
            _collector.结束页码NumericUpDown.Enabled = Not (_collector.采集网站ComboBox.SelectedItem = "设置采集页码")
        End If
    End Sub
#Region "淘宝"
    ''' <summary>
    ''' Builds a three-level tree: top key, second key, then leaves whose Tag is the leaf's string
    ''' value. With erro True the tree is left as it is and Start is enabled again so the user can
    ''' retry.
    ''' </summary>
    Private Sub BuildAitaobaoTree(ByVal Datas As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))), ByVal erro As Boolean)
        If Not erro Then
            Dim tree As TreeView = _collector.GetSiteTree()
            tree.Nodes.Clear()
            For Each item In Datas
                Dim treeNode1 As New TreeNode(item.Key)
                treeNode1.Name = item.Key
                For Each value In item.Value
                    Dim treeNode As New TreeNode(value.Key)
                    treeNode.Name = value.Key
                    For Each i In value.Value
                        Dim treeN As New TreeNode(i.Key)
                        treeN.Name = i.Key
                        treeN.Tag = i.Value
                        treeNode.Nodes.Add(treeN)
                    Next
                    treeNode1.Nodes.Add(treeNode)
                Next
                tree.Nodes.Add(treeNode1)
            Next
        Else
            _collector.GetStartButton().Enabled = True
        End If
        ' Runs on both paths and undoes what OnStartClick2 changed.
        _collector.GetProgressLabel().Visible = False
        _collector.采集网站ComboBox.Enabled = True
    End Sub
#End Region
#Region "广告"
    ''' <summary>
    ''' Runs on a worker thread, so every UI change goes through Mform.Invoke or BeginInvoke. It
    ''' fills GuangClassify with four levels: heading text, group, entry name, then URL and PostURL
    ''' strings.
    ''' </summary>
    Private Sub FetchGuangCategories()
        Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), True, "正在读取可采集类别...", False, -1, -1)
        GuangClassify = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))))
        Dim str1, urls, str As String
        Dim matchs As MatchCollection
        Dim dpv As Dictionary(Of String, String)
        Dim hc As Dictionary(Of String, Dictionary(Of String, String))
        Dim st As String
        Dim hb As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))), tmps As Match
        Dim lvi As String, doc0 As XmlDocument, lindex2 As XmlNodeList, index0x As XmlNode
        Dim classify1 As Dictionary(Of String, Dictionary(Of String, String)), c0, c1, c2, indexs As XmlNode, ci As Dictionary(Of String, String)
        urls = "http://users.mjzj.com/aitaobao/"
        ' A page that fails to load or has another layout ends in the Catch below: the cache is
        ' reset so the next Start downloads again.
        Try
        str = ReadUrl(urls, Nothing, Nothing, Nothing, True, False, Nothing)
        ' Only the first classification block is kept. If it is missing, the match value is empty
        ' and the throw below routes to the Catch.
        str1 = Regex.Match(str, "<div class=""cm-classification fn-clear"">.*?</div>\s+?</div>\s+?</div>").Groups(0).Value
        If str1.Length = 0 Then Throw New Net.WebException(urls)
        If str1 IsNot Nothing Then
            ' The heading's text keys the category.
            matchs = Regex.Matches(str1, "<h2><a.*?href=""(.*?)"">(.*?)</a></h2>")
            For Each tmps In matchs
                st = tmps.Groups(2).Value
                ' BeginInvoke does not wait, so the status text may lag behind the loop.
                Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "已读取商品类别:" & st, False, -1, -1)
                hb = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
                lvi = tmps.Groups(1).Value
                doc0 = 公共.GetXmlDocument(lvi, Encoding.Default, Nothing, Nothing)
                lindex2 = doc0.SelectNodes("//li")
                dpv = New Dictionary(Of String, String)
                ' Each address keeps only the text after the first '?' and appends it to a fixed
                ' host prefix. A link without '?' makes Split return one element, index 1 throws,
                ' and the whole fetch falls to the Catch. URL and PostURL always get the same
                ' value.
                dpv.Add("URL", "http://users.mjzj.com/" & lvi.Split("?")(1))
                dpv.Add("PostURL", "http://users.mjzj.com/" & lvi.Split("?")(1))
                hc = New Dictionary(Of String, Dictionary(Of String, String))
                ' The heading's own link is stored under the key CategoryAttributes at two levels,
                ' so it is drawn as a group holding one entry of the same name.
                hc.Add("CategoryAttributes", dpv)
                hb.Add("CategoryAttributes", hc)
                ' Pages with li elements are read as groups: each li's first child holds the group
                ' heading and its second child holds the entry links, carried in attribute "__".
                If lindex2.Count > 0 Then
                    For Each c0 In lindex2
                        classify1 = New Dictionary(Of String, Dictionary(Of String, String))
                        c1 = c0.ChildNodes(0)
                        c2 = c0.ChildNodes(1)
                        ' An li whose second child has no children adds nothing; classify1 stays
                        ' empty and is skipped.
                        If c2.ChildNodes.Count > 0 Then
                            If c1.ChildNodes(0).Attributes("__") IsNot Nothing Then
                                dpv = New Dictionary(Of String, String)
                                dpv.Add("URL", "http://users.mjzj.com/" & c1.ChildNodes(0).Attributes("__").Value.Split("?")(1))
                                dpv.Add("PostURL", "http://users.mjzj.com/" & c1.ChildNodes(0).Attributes("__").Value.Split("?")(1))
                                classify1.Add("CategoryAttributes", dpv)
                            End If
                            For Each indexs In c2.ChildNodes
                                ci = New Dictionary(Of String, String)
                                ci.Add("URL", "http://users.mjzj.com/" & indexs.Attributes("__").Value.Split("?")(1))
                                ci.Add("PostURL", "http://users.mjzj.com/" & indexs.Attributes("__").Value.Split("?")(1))
                                ' Dictionary.Add throws on a repeated entry name, which also ends
                                ' in the Catch.
                                classify1.Add(indexs.InnerText, ci)
                            Next
                        End If
                        If classify1.Count > 0 Then hb.Add(c1.InnerText, classify1)
                    Next
                Else
                    ' Without li elements, a fixed XPath locates the link container. Each of its
                    ' children becomes a group holding a single entry of the same name.
                    index0x = doc0.SelectSingleNode("/html/body/div[2]/div[4]/div")
                    For Each indexs In index0x.ChildNodes
                        classify1 = New Dictionary(Of String, Dictionary(Of String, String))
                        ci = New Dictionary(Of String, String)
                        ci.Add("URL", "http://users.mjzj.com/" & indexs.ChildNodes(0).Attributes("__").Value.Split("?")(1))
                        ci.Add("PostURL", "http://users.mjzj.com/" & indexs.ChildNodes(0).Attributes("__").Value.Split("?")(1))
                        classify1.Add(indexs.InnerText, ci)
                        If classify1.Count > 0 Then hb.Add(indexs.InnerText, classify1)
                    Next
                End If
                ' A repeated heading text throws here as well.
                GuangClassify.Add(st, hb)
            Next
        End If
            ' Only a fully parsed result reaches _categories and Save2.
            _categories.GuangClassify = GuangClassify
            _categories.Save2()
            Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), GuangClassify, False)
        Catch ex As Exception
            GuangClassify = Nothing
            ' erro True leaves the tree untouched and makes BuildGuangTree enable Start again. The
            ' message box is shown from the worker thread after that call returns.
            Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), GuangClassify, True)
            MessageBox.Show("获取淘宝商品类'别出错！请稍后再试！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Runs after success or failure, hiding the loading indicator.
        Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "任务列表", False, -1, -1)
    End Sub
    ''' <summary>
    ''' Works like BuildAitaobaoTree with one more level: heading, group, entry, then leaves named
    ''' URL and PostURL whose Tag is the address string.
    ''' </summary>
    Private Sub BuildGuangTree(ByVal Datas As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))), ByVal erro As Boolean)
        If Not erro Then
            Dim tree As TreeView = _collector.GetSiteTree()
            tree.Nodes.Clear()
            For Each item In Datas
                Dim treeNode1 As New TreeNode(item.Key)
                treeNode1.Name = item.Key
                For Each value In item.Value
                    Dim treeNode2 As New TreeNode(value.Key)
                    treeNode2.Name = value.Key
                    For Each i In value.Value
                        Dim treeNode As New TreeNode(i.Key)
                        treeNode.Name = i.Key
                        For Each vsv In i.Value
                            Dim treeN As New TreeNode(vsv.Key)
                            treeN.Name = vsv.Key
                            treeN.Tag = vsv.Value
                            treeNode.Nodes.Add(treeN)
                        Next
                        treeNode2.Nodes.Add(treeNode)
                    Next
                    treeNode1.Nodes.Add(treeNode2)
                Next
                tree.Nodes.Add(treeNode1)
            Next
        Else : _collector.GetStartButton().Enabled = True
        End If
        ' Shared by both paths so the site combo box is usable again after a fetch.
        _collector.GetProgressLabel().Visible = False
        _collector.采集网站ComboBox.Enabled = True
    End Sub
#End Region
#End Region

#Region "当前的自动更新任务"
#End Region
End Module

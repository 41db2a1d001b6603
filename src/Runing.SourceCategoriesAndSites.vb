' Downloads category menus from three shopping sites and turns each into nested dictionaries keyed
' by category names, ending in small per-category URL dictionaries. Each of the three collectors
' reports progress to the form through UpdateProgress, fills its module-level field, copies it
' into _categories, persists it with Save2 and asks the form to rebuild a tree. Every failure path
' sets the field to Nothing before the tree callback, and its last step sends the closing progress
' message. The last two methods keep the form's database tree and AppInfo.DataBases in step, using
' the node text as the shared key.
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Web

Partial Public Module Runing

    ''' <summary>
    ''' Runs off the UI thread: every form update goes through Mform.Invoke or BeginInvoke. The
    ''' result has four levels: top navigation text, then section name, then link text, then a
    ''' dictionary holding the 来源网址 and 绝对路径 URLs. The section and link levels come from the
    ''' per-category page, parsed in one of two layouts.
    ''' </summary>
    Public Sub GetMeilishuoClassList()
        Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), True, "获取到要采集的栏目", False, -1, -1)
        Dim HtmlCode As String
        Dim CurlUrlName As String = "http://www.meilishuo.com/classified/women/clothing/"
        HtmlCode = ReadUrl(CurlUrlName, Nothing, Nothing, Encoding.UTF8, True, False, Nothing)
        Dim NavRegStr = "<a href=""/classified/women/clothing/(.+?)"">(.+?)</a>"
        Dim NavMatches As MatchCollection = Regex.Matches(HtmlCode, NavRegStr)
        ' The field is replaced before anything is parsed, so a failed run leaves no older result
        ' in it.
        MeilishuoClassify = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))))
        ' A page that fails to load or has another layout ends in the Catch below.
        Try
        ' An empty navigation match is turned into a WebException carrying the requested URL, so
        ' it takes the same failure route as any other error below.
        If NavMatches.Count = 0 Then Throw New Net.WebException(CurlUrlName)
        For Each Match1 As Match In NavMatches
            Dim DicDictionary1 As New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
            Dim myList1HTML As String = ReadUrl(CurlUrlName & Match1.Groups(1).Value, Nothing, Nothing, Encoding.UTF8, True, False, Nothing)
            ' The lazy pattern stops at the first closing div, so the captured block ends at the
            ' first nested div that closes, if there is one.
            Dim SoHTML As String = Regex.Match(myList1HTML, "<div class=""fes-filter-list clearfix fes-filter-level2 fes-filter-more"">[\S\s\t]+?</div>").Value
            ' An empty match means the page lacks the level-two filter block, so the flat
            ' navigation-list layout is parsed instead. Otherwise the Else branch reads dl blocks.
            If SoHTML.Length = 0 Then
                SoHTML = Regex.Match(myList1HTML, "<div class=""fes-nav-list fes-filter-list clearfix fes-filter-more"">[\S\s\t]+?</div>").Value
                Dim LIMatche As MatchCollection = Regex.Matches(SoHTML, "<li[\S\s\t]+?</li>")
                Dim ahMatche As MatchCollection = Regex.Matches(SoHTML, "href=[\S\s\t]+?</a>")
                For i As Integer = 0 To LIMatche.Count - 1
                    Dim DicDictionary2 As New Dictionary(Of String, Dictionary(Of String, String))
                    ' This pairs the i-th <li> with the i-th href match from the same block. If
                    ' the block holds fewer links than <li> elements, ahMatche(i) throws and the
                    ' whole run fails.
                    Dim Lis As String = Regex.Match(ahMatche(i).Value, "<a href=""/classified/(.+?)"">").Groups(1).Value
                    ' BeginInvoke queues the per-item progress text without waiting for the UI
                    ' thread, whereas the start and end messages use Invoke and wait.
                    Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "开始采集栏目:" & Lis, False, -1, -1)
                    Dim DataSourceUrl As New Dictionary(Of String, String)
                    Dim Matches3 As MatchCollection = Regex.Matches(LIMatche(i).Value, "href=""/classified/(.+?)"">(.+?)</a>")
                    For Each AchMatche As Match In Matches3
                        DataSourceUrl = New Dictionary(Of String, String)
                        ' The href is a path from the site's root, so it is resolved against
                        ' CurlUrlName. A removed "/men/" or "/women/" segment leaves its "/", and
                        ' a doubled "/classified/" segment is collapsed after each removal.
                        Dim Orurl = New Uri(New Uri(CurlUrlName), Regex.Match(AchMatche.Value, "href=""(.+?)"">").Groups(1).Value).AbsoluteUri
                        Orurl = Regex.Replace(Orurl, "/men/", "/")
                        Orurl = Regex.Replace(Orurl, "/classified/classified/", "/classified/")
                        Orurl = Regex.Replace(Orurl, "/women/", "/")
                        Orurl = Regex.Replace(Orurl, "/classified/classified/", "/classified/")
                        Dim AchMatcheName As String = Regex.Match(AchMatche.Value, ">(.+?)</a>").Groups(1).Value
                        ' Worked example: the href /classified/women/clothing/x/ becomes
                        ' /classified/clothing/x/ after the replacements, giving x/index.htm here
                        ' and x/index.htm?page={页数} on the next line. The {页数} placeholder stands
                        ' where a page number is later put.
                        DataSourceUrl.Add("来源网址", Orurl & "index.htm")
                        DataSourceUrl.Add("绝对路径", Orurl & "index.htm?page={页数}")
                        ' Dictionary.Add throws on a repeated name, so a duplicate link text
                        ' anywhere fails the whole collection.
                        DicDictionary2.Add(AchMatcheName, DataSourceUrl)
                        Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "栏目:" & AchMatcheName, False, -1, -1)
                    Next
                    DicDictionary1.Add(Lis, DicDictionary2)
                Next
                ' A category page that yields no sections throws away everything collected so far,
                ' including earlier top-level entries, and reports failure with the tree flag
                ' True.
                If DicDictionary1.Count = 0 Then
                    MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    MeilishuoClassify = Nothing
                    Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), MeilishuoClassify, True)
                    Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
                    ' Exit Sub inside the Try skips the final progress call at the end of the
                    ' method, which is why the closing message is sent just above.
                    Exit Sub
                Else
                    ' The top-level key is the visible text of the navigation link (group 2);
                    ' group 1 only built the page URL.
                    MeilishuoClassify.Add(Match1.Groups(2).Value, DicDictionary1)
                End If
            Else
                Dim ahMatche As MatchCollection = Regex.Matches(SoHTML, "<dl[\S\s\t]+?</dl>")
                For Each Achmatch As Match In ahMatche
                    Dim ClassDictionary As New Dictionary(Of String, Dictionary(Of String, String))
                    ' Only the first dd of each dl is read; its first link text becomes the
                    ' section name.
                    Dim ddMatch As Match = Regex.Match(Achmatch.Value, "<dd[\S\s\t]+?</dd>")
                    Dim sCurlUrlName As String = CurlUrlName & Regex.Match(ddMatch.Value, "href=""(.+?)"">").Groups(1).Value
                    Dim ClassName As String = Regex.Match(ddMatch.Value, ">(.+?)</a>").Groups(1).Value
                    Dim DataSourceUrl As New Dictionary(Of String, String)
                    Dim Achdt As String = Regex.Match(Achmatch.Value, "<dt[\S\s\t]+?</dt>").Value
                    ' With no link text in the dd, the name falls back to the text between a bold
                    ' colon and the closing span, trimmed. In that case the dt link is not added
                    ' as an entry.
                    If ClassName.Length = 0 Then
                        ClassName = Regex.Match(ddMatch.Value, "<b>:</b>([\f\n\r\t\v\S\s\t]+?)</span>").Groups(1).Value.Trim
                    Else
                        ' When the dd has a link, the dt's link is added first under its own text,
                        ' so a later dd link with the same text makes Add throw.
                        Dim imatchstr As String = Regex.Match(Achdt, "<a href=""[\S\s\t]+?</a>").Value
                        Dim iHref As String = New Uri(New Uri(CurlUrlName), Regex.Match(Achdt, "href=""(.+?)"">").Groups(1).Value).AbsoluteUri
                        Dim AtaName As String = Regex.Match(imatchstr, ">(.+?)</a>").Groups(1).Value
                        DataSourceUrl.Add("来源网址", iHref & "index.htm")
                        DataSourceUrl.Add("绝对路径", iHref & "index.htm?page={页数}")
                        ClassDictionary.Add(AtaName, DataSourceUrl)
                    End If
                    Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "开始采集栏目:" & ClassName, False, -1, -1)

                    ' The pattern runs lazily from an opening link to the dd's closing tag, so
                    ' each match takes its href and name from the first link it contains.
                    Dim itdMatches As MatchCollection = Regex.Matches(ddMatch.Value, "<a href=""[\S\s\t]+?</dd>")
                    For Each itdmatch As Match In itdMatches
                        Dim iDataSourceUrl As New Dictionary(Of String, String)
                        Dim Horurl = New Uri(New Uri(CurlUrlName), Regex.Match(itdmatch.Value, "href=""(.+?)"">").Groups(1).Value).AbsoluteUri
                        Horurl = Regex.Replace(Horurl, "/men/", "/")
                        Horurl = Regex.Replace(Horurl, "/classified/classified/", "/classified/")
                        Horurl = Regex.Replace(Horurl, "/women/", "/")
                        Horurl = Regex.Replace(Horurl, "/classified/classified/", "/classified/")
                        Dim sClassName As String = Regex.Match(itdmatch.Value, ">(.+?)</a>").Groups(1).Value
                        iDataSourceUrl.Add("来源网址", Horurl & "index.htm")
                        iDataSourceUrl.Add("绝对路径", Horurl & "index.htm?page={页数}")
                        ClassDictionary.Add(sClassName, iDataSourceUrl)
                        Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "栏目:" & sClassName, False, -1, -1)
                    Next
                    DicDictionary1.Add(ClassName, ClassDictionary)
                Next
                If DicDictionary1.Count = 0 Then
                    MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    MeilishuoClassify = Nothing
                    Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), MeilishuoClassify, True)
                    Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
                    Exit Sub
                Else
                    MeilishuoClassify.Add(Match1.Groups(2).Value, DicDictionary1)
                End If
            End If

        Next
        ' Only a run that finished every navigation entry gets here. The result is copied into
        ' _categories and saved before the tree is built, with False marking success.
        _categories.MeilishuoClassify = MeilishuoClassify
        _categories.Save2()
        Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), MeilishuoClassify, False)
        Catch ex As Exception
            ' Any exception, from a parse, an index or a duplicate key, discards the partial
            ' result and rebuilds the tree with Nothing and True.
            MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MeilishuoClassify = Nothing
            Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), MeilishuoClassify, True)
        End Try
        Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
    End Sub

    '' 蘑菇街分类抓取
    Public Sub GetMogujieClassList()

        Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), True, "获取到要采集的栏目", False, -1, -1)
        Dim CurlUrlName As String = "http://www.mogujie.com/category/0"
        ' 公共.GetXmlDocument may return Nothing; that case is handled by the Else branch at the end
        ' rather than by the Catch.
        Dim Doc2 As XmlDocument = 公共.GetXmlDocument(CurlUrlName, Encoding.UTF8, Nothing, Nothing)
        MogujieClassify = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))))
        If Not Doc2 Is Nothing Then
            Try
                Dim NavMenuItem As XmlNodeList = Doc2.SelectNodes("//div[@class=""g-navmenu-item""]")
                For i As Integer = 0 To NavMenuItem.Count - 1
                    Dim CategoryUrl As String = NavMenuItem(i).Attributes("cat-param").Value
                    Dim ClassContent As New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
                    Dim ClassDictionary As New Dictionary(Of String, Dictionary(Of String, String))
                    Dim ClassDictionary1 As New Dictionary(Of String, String)
                    ' The part of cat-param before its first slash is kept: "ab/cd" gives
                    ' "abindex.htm" for both keys, with no page placeholder. A value without a
                    ' slash gives IndexOf -1, so Substring throws and the Catch runs.
                    ClassDictionary1.Add("来源网址", CategoryUrl.Substring(0, CategoryUrl.IndexOf("/")) & "index.htm")
                    ClassDictionary1.Add("绝对路径", CategoryUrl.Substring(0, CategoryUrl.IndexOf("/")) & "index.htm")
                    ClassDictionary.Add("其他", ClassDictionary1)
                    ClassContent.Add("其他", ClassDictionary)
                    ' The cat-param value itself is fetched as the category page. If it cannot be
                    ' loaded, this navigation item is left out of the result without an error.
                    Dim Doc3 As XmlDocument = 公共.GetXmlDocument(CategoryUrl, Encoding.UTF8, Nothing, Nothing)
                    If Not Doc3 Is Nothing Then
                        Dim pinleiNoder As XmlNodeList = Doc3.SelectNodes("//div[@class=""pinlei_left fl""]")
                        For pn As Integer = 0 To pinleiNoder.Count - 1
                            Dim h3 As XmlNode = pinleiNoder(pn).SelectSingleNode("h3")
                            ' The attribute is appended to the base URL. The slash search starts
                            ' at the base's length, so any slashes in the base are skipped and the
                            ' entry keeps everything before the attribute's first slash.
                            Dim classname As String = CurlUrlName & h3.Attributes("cat-param").Value
                            Dim ym As XmlNodeList = pinleiNoder(pn).SelectNodes("ul/li")
                            ClassDictionary = New Dictionary(Of String, Dictionary(Of String, String))
                            Dim ClassDictionary1Class As New Dictionary(Of String, String)
                            ClassDictionary1Class.Add("来源网址", classname.Substring(0, classname.IndexOf("/", CurlUrlName.Length)) & "index.htm")
                            ClassDictionary1Class.Add("绝对路径", classname.Substring(0, classname.IndexOf("/", CurlUrlName.Length)) & "index.htm")
                            ClassDictionary.Add("其他", ClassDictionary1Class)
                            For y As Integer = 0 To ym.Count - 1
                                Dim ClassDictionary1S As New Dictionary(Of String, String)
                                ' The entry is keyed by the inner text of the li's first a child,
                                ' while the URL comes from the li's own cat-param. A li with no a
                                ' child makes InnerText throw.
                                Dim Ys As XmlNode = ym(y).SelectSingleNode("a")
                                Dim Yname As String = CurlUrlName & ym(y).Attributes("cat-param").Value
                                ClassDictionary1S.Add("来源网址", Yname.Substring(0, Yname.IndexOf("/", CurlUrlName.Length)) & "index.htm")
                                ClassDictionary1S.Add("绝对路径", Yname.Substring(0, Yname.IndexOf("/", CurlUrlName.Length)) & "index.htm")
                                ClassDictionary.Add(Ys.InnerText, ClassDictionary1S)
                            Next
                            Dim pinleiRight As XmlNode = pinleiNoder(pn).SelectSingleNode("div[@class=""pinlei_right fl""]")
                            If Not pinleiRight Is Nothing Then
                                ' Only the current left block's divs with the right block's class name.
                                Dim Divs As XmlNodeList = pinleiNoder(pn).SelectNodes("div[@class=""" & pinleiRight.Attributes("class").Value & """]")
                                For d As Integer = 0 To Divs.Count - 1
                                    ' Right-side links are added to the same dictionary as the
                                    ' left list, so equal text on both sides makes Add throw.
                                    Dim RightLinks As XmlNodeList = Divs(d).SelectNodes("div/a")
                                    For cc As Integer = 0 To RightLinks.Count - 1
                                        Dim ClassDictionary1S As New Dictionary(Of String, String)
                                        Dim Ys As XmlNode = RightLinks(cc)
                                        Dim Yname As String = CurlUrlName & RightLinks(cc).Attributes("cat-param").Value
                                        ClassDictionary1S.Add("来源网址", Yname.Substring(0, Yname.IndexOf("/", CurlUrlName.Length)) & "index.htm")
                                        ClassDictionary1S.Add("绝对路径", Yname.Substring(0, Yname.IndexOf("/", CurlUrlName.Length)) & "index.htm")
                                        ClassDictionary.Add(Ys.InnerText, ClassDictionary1S)
                                    Next
                                Next
                            End If
                            ClassContent.Add(h3.InnerText.Trim, ClassDictionary)
                        Next
                        ' The navigation item's whole inner text, untrimmed, becomes the top-level
                        ' key; duplicates throw into the Catch.
                        MogujieClassify.Add(NavMenuItem(i).InnerText, ClassContent)
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                MogujieClassify = Nothing
                ' The flag goes to OnUiUpdate, whose body is empty, so this path does not rebuild
                ' the tree.
                Mform.Invoke(New FlagHandler(AddressOf OnUiUpdate), True)
                Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
                Exit Sub
            End Try
        Else
            MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MogujieClassify = Nothing
            Mform.Invoke(New FlagHandler(AddressOf OnUiUpdate), True)
            Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
            Exit Sub

        End If
        ' Saving and the tree rebuild have their own Try, so a failure there clears the field and
        ' rebuilds the tree with True instead of ending the method.
        Try
            _categories.MogujieClassify = MogujieClassify
            _categories.Save2()
            Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), MogujieClassify, False)
        Catch ex As Exception
            MogujieClassify = Nothing
            Mform.Invoke(New CategoriesUpdate(AddressOf BuildGuangTree), MogujieClassify, True)
            MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
    End Sub

    Private Sub OnUiUpdate(ByVal e As Boolean)

    End Sub

    ''' <summary>
    ''' Produces a three-level dictionary: top link text, then dt text, then link text mapped
    ''' straight to its raw cat-param value. Each dt's own cat-param is stored under 其他.
    ''' </summary>
    Public Sub GetAitaobaoClassList()
        Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "获取到要采集的栏目", False, -1, -1)
        AitaobaoClassify = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
        Dim CurlUrlName As String = "http://www.qiying666.com/category/"

        Dim Doc2 As XmlDocument = 公共.GetXmlDocument(CurlUrlName, Encoding.UTF8, Nothing, Nothing)
        ' A category page that cannot be loaded, or whose layout differs, is reported and leaves
        ' AitaobaoClassify Nothing, so the next Start downloads again.
        If Not Doc2 Is Nothing Then
            Try
            ' Navigation divs without an a child are skipped. A top entry is still added when none
            ' of its links hold a dl/dt, leaving an empty dictionary.
            Dim NavMenuItem As XmlNodeList = Doc2.SelectNodes("//div[@class=""nav f-menu""]/div")
            For Each NavNode As XmlNode In NavMenuItem
                Dim TopLink As XmlNode = NavNode.SelectSingleNode("a")
                If Not TopLink Is Nothing Then
                    Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "开始采集栏目:" & TopLink.InnerText, False, -1, -1)
                    Dim DicDictionary1 As New Dictionary(Of String, Dictionary(Of String, String))
                    Dim CategoryLinks As XmlNodeList = NavNode.SelectNodes("ul/li/a")

                    For Each ClassNode As XmlNode In CategoryLinks
                        ' The dt is looked up inside the anchor node itself, so only links that
                        ' wrap a dl add entries.
                        Dim Titlexmlnode As XmlNode = ClassNode.SelectSingleNode("dl/dt")
                        If Not Titlexmlnode Is Nothing Then
                            Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "开始采集栏目:" & Titlexmlnode.InnerText, False, -1, -1)
                            Dim ClassNameXmlNodeList As XmlNodeList = ClassNode.SelectNodes("dl/dd/a")
                            Dim ClassDictionary1 As New Dictionary(Of String, String)
                            ' A missing cat-param attribute returns Nothing here and .Value
                            ' throws. The same applies to each dd link below, sending the run to
                            ' the Catch.
                            ClassDictionary1.Add("其他", Titlexmlnode.Attributes("cat-param").Value)
                            For Each TitleClass As XmlNode In ClassNameXmlNodeList
                                Mform.BeginInvoke(New SettingsHandler(AddressOf UpdateProgress), True, "开始采集栏目:" & TitleClass.InnerText, False, -1, -1)
                                ClassDictionary1.Add(TitleClass.InnerText, TitleClass.Attributes("cat-param").Value)
                            Next
                            DicDictionary1.Add(Titlexmlnode.InnerText, ClassDictionary1)
                        End If
                    Next
                    AitaobaoClassify.Add(TopLink.InnerText, DicDictionary1)
                End If
            Next
                _categories.AitaobaoClassify = AitaobaoClassify
                _categories.Save2()
                Mform.Invoke(New AitaobaoCategoriesUpdate(AddressOf BuildAitaobaoTree), AitaobaoClassify, False)
            Catch ex As Exception
                AitaobaoClassify = Nothing
                Mform.Invoke(New AitaobaoCategoriesUpdate(AddressOf BuildAitaobaoTree), AitaobaoClassify, True)
                MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            ' Runs after both the success and the Catch paths; only the Else branch below sends
            ' its own closing message.
            Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
        Else
            AitaobaoClassify = Nothing
            Mform.Invoke(New AitaobaoCategoriesUpdate(AddressOf BuildAitaobaoTree), AitaobaoClassify, True)
            MessageBox.Show("采集栏目信息失败,请关闭软件后换个代理运行尝试,如果还有问题,请联系客服解决", "采集失败", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Mform.Invoke(New SettingsHandler(AddressOf UpdateProgress), False, "采集栏目结束.....", False, -1, -1)
        End If
    End Sub


    ''' <summary>
    ''' The selected node's Text is the key for every store touched here. The node is removed from
    ''' the tree last because the earlier steps still read its Text through SelectedNode.
    ''' </summary>
    Private Sub OnDeleteCategoryClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _collector.GetChapterTree().SelectedNode Is Nothing Then
            MessageBox.Show("您还没有选择要删除的数据库名称,请选择后操作", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            If MessageBox.Show("数据库：" & _collector.GetChapterTree().SelectedNode.Text & ",删除后将不可恢复,", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                ' Both caches are checked with ContainsKey first. Save2 runs only when the
                ' category store actually changed, whereas AppInfo is saved on every confirmed
                ' delete.
                If _categoryCache.ContainsKey(_collector.GetChapterTree().SelectedNode.Text) Then _categoryCache.Remove(_collector.GetChapterTree().SelectedNode.Text)
                If _categories.MyDomainCategory.ContainsKey(_collector.GetChapterTree().SelectedNode.Text) Then
                    _categories.MyDomainCategory.Remove(_collector.GetChapterTree().SelectedNode.Text)
                    _categories.Save2()
                End If
                AppInfo.DataBases.Remove(_collector.GetChapterTree().SelectedNode.Text)
                AppInfo.Save()
                _collector.GetChapterTree().Nodes.Remove(_collector.GetChapterTree().SelectedNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from AppInfo.DataBases alone, one root node per key. Setting Name to the
    ''' key as well as the Text lets the node be found by key, while the delete handler relies on
    ''' Text.
    ''' </summary>
    Public Sub UpDomainNameInfo()
        _collector.GetChapterTree().Nodes.Clear()
        For Each siteEntry As KeyValuePair(Of String, ApplicationData.DataBaseConfig) In AppInfo.DataBases
            Dim siteNode As TreeNode = _collector.GetChapterTree().Nodes.Add(siteEntry.Key)
            siteNode.Name = siteEntry.Key
        Next
    End Sub
End Module

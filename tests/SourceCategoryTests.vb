' Source categories (J4): the category trees of the source sites, fetched through the web
' stand-in and cached in config.bin.
<Collection("program")>
Public Class SourceCategoryTests

    ''' <summary>
    ''' Fetch starts afresh with one site and selects the source site by its index in 采集网站ComboBox.
    ''' It then pumps the message loop until the combo box is enabled again and the status text
    ''' shows one of the two end texts, or until 20 seconds pass; on the deadline it returns
    ''' whatever state was reached.
    ''' </summary>
    Private Shared Function Fetch(ByVal site As Integer) As 采集
        Dim c = FreshStart("http://dede.cms.test/").采集C
        c.GetPagingGroup().Visible = True
        c.采集网站ComboBox.SelectedIndex = site
        Assert.True(c.GetStartButton().Enabled)
        c.GetStartButton().PerformClick()
        Dim until = Now.AddSeconds(20)
        ' The wait goes on while either part holds: the combo box is still disabled, or the status
        ' text is not yet an end text.
        While (Not c.采集网站ComboBox.Enabled OrElse Not {"任务列表", "采集栏目结束....."}.Contains(Runing.Mform.StateText.Text)) AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return c
    End Function

    <Fact>
    Public Sub GuangCategoriesAreFetchedShownAndCachedForTheNextStart()
        Dim c = Fetch(0)
        Dim roots = c.GetSiteTree().Nodes.Cast(Of TreeNode).ToList
        Assert.True(roots.Count > 1)
        Assert.Equal(roots.Count, roots.Select(Function(n) n.Text).Distinct.Count)
        Assert.DoesNotContain("", roots.Select(Function(n) n.Text))
        ' StartProgram, unlike FreshStart, keeps config.bin, so this second start must find the
        ' cached tree. Start is then not offered, and the roots come back with the same texts in
        ' the same order.
        c = StartProgram().采集C
        c.GetPagingGroup().Visible = True
        c.采集网站ComboBox.SelectedIndex = 0
        Assert.False(c.GetStartButton().Enabled)
        Assert.Equal(roots.Select(Function(n) n.Text), c.GetSiteTree().Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub AitaobaoCategoriesAreFetchedAndALeafFillsTheSourceBox()
        Dim c = Fetch(1)
        ' Site 1's tree is at least three levels deep. Selecting the first leaf copies its full
        ' path into the filter box and its Tag, as a string, into the box's Tag.
        Dim leaf = c.GetSiteTree().Nodes(0).Nodes(0).Nodes(0)
        c.GetSiteTree().SelectedNode = leaf
        Assert.Equal(leaf.FullPath, c.GetFilterTextBox().Text)
        Assert.Equal(CStr(leaf.Tag), c.GetFilterTextBox().Tag)
    End Sub

    ' Pages whose address holds Part go through a port where nothing listens, so they fail to load.
    Private Class FailingProxy
        Implements Net.IWebProxy
        ''' <summary>
        ''' Others keeps the proxy that was the default when the instance was built, so the test can
        ''' put it back afterwards.
        ''' </summary>
        Public Part As String, Others As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Public Function GetProxy(ByVal u As Uri) As Uri Implements Net.IWebProxy.GetProxy
            ' Only addresses containing Part are redirected. Every other request goes through the
            ' earlier default proxy, so the rest of the fetch still loads.
            Return If(u.AbsoluteUri.Contains(Part), New Uri("http://127.0.0.1:9/"), Others.GetProxy(u))
        End Function
        Public Function IsBypassed(ByVal u As Uri) As Boolean Implements Net.IWebProxy.IsBypassed
            Return False
        End Function
        Public Property Credentials As Net.ICredentials Implements Net.IWebProxy.Credentials
    End Class

    <Theory>
    <InlineData(0, "cat.aspx")>
    <InlineData(0, "mjzj")>
    <InlineData(1, "qiying666")>
    Public Sub APageThatFailsToLoadIsReportedAndStartIsOfferedAgain(ByVal site As Integer, ByVal part As String)
        Dim proxy As New FailingProxy With {.Part = part}
        ' DefaultWebProxy is process-wide and affects every later request, which is why the
        ' Finally restores it even when Fetch throws.
        Net.WebRequest.DefaultWebProxy = proxy
        Dim c As 采集 = Nothing
        Try
            Assert.Single(Answering(Sub() c = Fetch(site)))
        Finally
            Net.WebRequest.DefaultWebProxy = proxy.Others
        End Try
        Assert.True(c.GetStartButton().Enabled)
        Assert.Empty(c.GetSiteTree().Nodes)
        ' After the failure, the classification cache of the chosen site (GuangClassify for 0,
        ' AitaobaoClassify for 1) stays Nothing.
        Assert.Null(If(site = 0, CObj(Runing.GuangClassify), Runing.AitaobaoClassify))
    End Sub
End Class

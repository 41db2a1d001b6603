' Source categories (J4): the category trees of the source sites, fetched through the web
' stand-in and cached in config.bin.
<Collection("program")>
Public Class SourceCategoryTests

    Private Shared Function Fetch(ByVal site As Integer) As 采集
        Dim c = FreshStart("http://dede.cms.test/").采集C
        c.GetPagingGroup().Visible = True
        c.采集网站ComboBox.SelectedIndex = site
        Assert.True(c.GetStartButton().Enabled)
        c.GetStartButton().PerformClick()
        Dim until = Now.AddSeconds(20)
        While Not c.采集网站ComboBox.Enabled AndAlso Now < until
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
        c = StartProgram().采集C
        c.GetPagingGroup().Visible = True
        c.采集网站ComboBox.SelectedIndex = 0
        Assert.False(c.GetStartButton().Enabled)
        Assert.Equal(roots.Select(Function(n) n.Text), c.GetSiteTree().Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub AitaobaoCategoriesAreFetchedAndALeafFillsTheSourceBox()
        Dim c = Fetch(1)
        Dim leaf = c.GetSiteTree().Nodes(0).Nodes(0).Nodes(0)
        c.GetSiteTree().SelectedNode = leaf
        Assert.Equal(leaf.FullPath, c.GetFilterTextBox().Text)
        Assert.Equal(CStr(leaf.Tag), c.GetFilterTextBox().Tag)
    End Sub
End Class

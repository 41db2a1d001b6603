' The collector panel's own controls (J3, J4, J9 and the panel toggles).
<Collection("program")>
Public Class CollectorTests

    ''' <summary>
    ''' Choosing index 2 of 采集网站ComboBox puts the panel in the address-list mode that the following
    ''' tests use. The paging group is shown first, as its toggle would show it.
    ''' </summary>
    Private Function UrlListPanel() As 采集
        Dim c = FreshStart("http://one.example/").采集C
        c.GetPagingGroup().Visible = True
        c.采集网站ComboBox.SelectedIndex = 2
        Return c
    End Function

    ''' <summary>
    ''' Types one entry and clicks the add button, so each call goes through the button's click
    ''' handler as a typed entry would.
    ''' </summary>
    Private Sub AddUrl(ByVal c As 采集, ByVal text As String)
        c.GetKeywordEntryTextBox().Text = text
        c.GetAddKeywordButton().PerformClick()
    End Sub

    <Fact>
    Public Sub UrlListAddsEachAddressOnceWithHttpAndTheEndPageFollows()
        Dim c = UrlListPanel()
        Assert.True(c.GetKeywordGroup().Visible)
        Assert.False(c.GetTargetGroup().Visible)
        ' Of the four entries, the third repeats the first and is dropped. The fourth keeps its
        ' upper-case scheme and gets no prefix. That leaves three entries, and the end page is set
        ' to that count.
        AddUrl(c, "shop.test/list?page=1")
        AddUrl(c, "http://shop.test/b")
        AddUrl(c, "shop.test/list?page=1")
        AddUrl(c, "HTTP://shop.test/c")
        Assert.Equal({"http://shop.test/list?page=1", "http://shop.test/b", "HTTP://shop.test/c"}, c.GetKeywordListBox().Items.Cast(Of String).ToArray)
        Assert.Equal(3D, c.结束页码NumericUpDown.Value)
        Assert.Contains("采集任务", Runing.EditValue)
        Assert.False(c.GetAddKeywordButton().Enabled)
    End Sub

    <Fact>
    Public Sub UrlListRefusesABadAddress()
        Dim c = UrlListPanel()
        Assert.Equal({"你输入的不是一个合法链接"}, Answering(Sub() AddUrl(c, "a b")))
        Assert.Empty(c.GetKeywordListBox().Items)
    End Sub

    <Fact>
    Public Sub UrlListRemovesTheSelectedAddressAndClearsAll()
        Dim c = UrlListPanel()
        AddUrl(c, "a.test/1")
        AddUrl(c, "b.test/2")
        ' Selecting index 0 and clicking GetClearKeywordsMenuItem removes only that entry, and the
        ' end page drops from 2 to 1. GetRemoveKeywordMenuItem then empties the list, with any
        ' message box it raises answered.
        c.GetKeywordListBox().SelectedIndex = 0
        c.GetClearKeywordsMenuItem().PerformClick()
        Assert.Equal({"http://b.test/2"}, c.GetKeywordListBox().Items.Cast(Of String).ToArray)
        Assert.Equal(1D, c.结束页码NumericUpDown.Value)
        Answering(Sub() c.GetRemoveKeywordMenuItem().PerformClick())
        Assert.Empty(c.GetKeywordListBox().Items)
    End Sub

    <Fact>
    Public Sub UrlListTakesDroppedTextAndTxtFiles()
        Dim c = UrlListPanel()
        Dim list = c.GetKeywordListBox()
        ' Three text lines are dropped, then a txt file. The file's x.test/2 is already listed and
        ' is skipped, and the .csv path adds nothing. A prefix is added only where no scheme is
        ' given. This leaves five entries and an end page of 5.
        Raise(list, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, "x.test/1" & vbCrLf & "x.test/2" & vbCrLf & "HTTPS://x.test/3"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Dim file = Path.Combine(Path.GetTempPath, "urls.txt")
        IO.File.WriteAllText(file, "y.test/1" & vbCrLf & "x.test/2" & vbCrLf & "https://y.test/2" & vbCrLf)
        Raise(list, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file, Path.ChangeExtension(file, ".csv")}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"http://x.test/1", "http://x.test/2", "HTTPS://x.test/3", "http://y.test/1", "https://y.test/2"}, list.Items.Cast(Of String).ToArray)
        Assert.Equal(5D, c.结束页码NumericUpDown.Value)
    End Sub

    <Fact>
    Public Sub CategoryNodesFillTheSourceAndTargetBoxes()
        Dim c = FreshStart("http://one.example/").采集C
        c.GetPagingGroup().Visible = True
        c.采集网站ComboBox.SelectedIndex = 1
        Assert.True(c.GetTargetGroup().Visible)
        ' Selecting a node fills the filter box with the node's full path, joined by the tree's
        ' PathSeparator, and with the node's Tag. The rule tree does the same for the keyword box.
        Dim leaf = c.GetSiteTree().Nodes.Add("女装").Nodes.Add("连衣裙")
        leaf.Tag = "cat-7"
        c.GetSiteTree().SelectedNode = leaf
        Assert.Equal("女装" & c.GetSiteTree().PathSeparator & "连衣裙", c.GetFilterTextBox().Text)
        Assert.Equal("cat-7", c.GetFilterTextBox().Tag)
        Dim target = c.GetRuleTree().Nodes.Add("资讯").Nodes.Add("服饰")
        target.Tag = 12
        c.GetRuleTree().SelectedNode = target
        Assert.Equal("资讯" & c.GetRuleTree().PathSeparator & "服饰", c.GetKeywordTextBox().Text)
        Assert.Equal(12, c.GetKeywordTextBox().Tag)
        Assert.Contains("仓库名称", Runing.EditValue)
        Assert.Contains("目标数据库", Runing.EditValue)
    End Sub

    <Fact>
    Public Sub ThumbnailSizesExcludeEachOtherAndBoxesEnableTheirPanels()
        Dim c = FreshStart("http://one.example/").采集C
        ' Setting delay to 150 resets retry from 200 to 0, and setting retry to 120 resets delay.
        ' So in these steps at most one of the two is nonzero. Checking the primary source
        ' disables the quaternary one until the primary returns to Norma.
        c.GetRetryUpDown().Value = 200
        c.GetDelayUpDown().Value = 150
        Assert.Equal(0D, c.GetRetryUpDown().Value)
        c.GetRetryUpDown().Value = 120
        Assert.Equal(0D, c.GetDelayUpDown().Value)
        c.GetFifthSource().SetCheckState(TristateCheckBox.BoxState.Checked)
        Assert.True(c.GetThreadPanel().Enabled)
        c.GetPrimarySource().SetCheckState(TristateCheckBox.BoxState.Checked)
        Assert.False(c.GetQuaternarySource().Enabled)
        c.GetPrimarySource().SetCheckState(TristateCheckBox.BoxState.Norma)
        Assert.True(c.GetQuaternarySource().Enabled)
    End Sub
End Class

' The start (J1) and the settings dialog's store (J2), through the program's own classes.
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub ImageBatchSizeIsSavedAndReadBackThroughTheDownloadersSettings()
        Dim settings = Global.cyrivel.My.Settings
        settings.DownImageQuantity = 37
        ' Save then Reload discards the in-memory value and reads back the stored one, so the
        ' assertion checks persistence and not just the property.
        settings.Save()
        settings.Reload()
        Assert.Equal(37, Global.cyrivel.My.Settings.DownImageQuantity)
    End Sub

    <Fact>
    Public Sub StartDocksTheCollectorAndFillsTheSiteTreeFromDataXml()
        Dim form = FreshStart("http://one.example/", "http://two.example/")
        ' Exactly one 采集 is among the form's direct controls, and 采集C refers to that same
        ' instance.
        Assert.Same(form.采集C, form.Controls.OfType(Of 采集)().Single)
        Dim sites = form.采集C.GetChapterTree().Nodes
        ' Site nodes are keyed by each entry's Caption in data.xml, in file order.
        Assert.Equal(New String() {"http://one.example/", "http://two.example/"}, sites.Cast(Of TreeNode).Select(Function(n) n.Name).ToArray)
    End Sub

    <Fact>
    Public Sub StartWithNoTaskRefusesToCollect()
        Dim form = FreshStart("http://one.example/")
        ' With no task, start shows exactly this one message box, and the button keeps its idle
        ' caption instead of switching to a running one.
        Dim shown = Answering(Sub() form.开始采集Button.PerformClick())
        Assert.Equal({"没有可供采集的任务，请先添加任务。"}, shown)
        Assert.Equal("开始采集", form.开始采集Button.Text)
    End Sub
End Class

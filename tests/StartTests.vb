' The start (J1) and the settings dialog's store (J2), through the program's own classes.
<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub ImageBatchSizeIsSavedAndReadBackThroughTheDownloadersSettings()
        Dim settings = SettingsAccessor.GetSettings()
        settings.DownImageQuantity = 37
        settings.Save()
        settings.Reload()
        Assert.Equal(37, SettingsAccessor.GetSettings().DownImageQuantity)
    End Sub

    <Fact>
    Public Sub MainFillsTheSiteTreeFromDataXml()
        TestSupport.WriteDataXml("http://one.example/", "http://two.example/")
        Dim form = TestSupport.StartProgram()
        Dim sites = form.采集C.GetChapterTree().Nodes
        Assert.Equal(2, sites.Count)
        Assert.True(sites.ContainsKey("http://one.example/"))
        Assert.True(sites.ContainsKey("http://two.example/"))
    End Sub
End Class

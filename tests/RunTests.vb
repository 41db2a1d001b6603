' Running tasks (J10) through the web stand-in, MariaDB and FTP: each source RunTask dispatches to,
' started past RunTasks' licence gate (an unregistered copy has no site list to run on).
<Collection("program")>
Public Class RunTests
    Const Dede As String = "http://dede.cms.test/"

    ''' <summary>A task made with the collector's editor, then pointed at a source.</summary>
    Private Shared Function MakeTask(ByVal form As Form1, ByVal website As String, ByVal url As String, Optional ByVal site As String = Dede, Optional ByVal name As String = Nothing) As Runing.AcquisitionTask
        ' SubmitTask creates the task through the editor under the given name, which defaults to
        ' the website text. The task is then read back from Runing.Missions by that name, and its
        ' website and URL are overwritten.
        SubmitTask(form, site, If(name, website))
        Dim task = Runing.Missions(If(name, website))
        task.SetWebsite(website)
        task.SetUrl(url)
        Return task
    End Function

    ''' <summary>Runs the task as its timer would (queued, then RunTask on a worker) and waits for the end.</summary>
    Private Shared Function Run(ByVal form As Form1, ByVal task As Runing.AcquisitionTask) As String
        Answering(Sub()
                      task.SetState(Runing.MissionState.排队中)
                      task.ResumeQueued()
                      Dim until = Now.AddSeconds(60)
                      ' The loop waits only while the state is 采集中 and gives up after 60 seconds.
                      ' The final DoEvents lets the end-of-run updates reach the log panel before
                      ' it is read.
                      While task.GetState() = Runing.MissionState.采集中 AndAlso Now < until
                          Application.DoEvents()
                          Threading.Thread.Sleep(20)
                      End While
                      Application.DoEvents()
                  End Sub)
        ' The finished run's lines were archived as the newest log session.
        form.采集C.GetLogListBox().SelectedIndex = 1
        ' Index 0 is the live entry, so selecting 1 loads the newest session's text into the log
        ' box that is returned.
        Return form.采集C.GetLogTextBox().Text
    End Function

    <Fact>
    Public Sub MeilishuoRecordsAreCollectedFilteredByKeywordAndTheRunEnds()
        Dim form = FreshStart(Dede)
        Dim task = MakeTask(form, "美丽说", "http://www.meilishuo.com/?www.meilishuo.com/aj/goods&cat=1")
        task.SetKeyword("连衣裙")
        ' The keyword filter is checked on the direct call. Every title must contain it, every
        ' price must be positive and every link must start with the item address.
        Dim result = Runing.GetData_Meilishuo(task)
        Assert.NotEmpty(result.Records)
        Assert.All(result.Records, Sub(r) Assert.Contains("连衣裙", r.GetTitle()))
        Assert.All(result.Records, Sub(r) Assert.True(r.GetPrice() > 0))
        Assert.All(result.Records, Sub(r) Assert.StartsWith("http://item.taobao.com/item.htm?id=", r.GetLink()))
        ' The ids taken are remembered; forgetting them lets the run take the same items again.
        task.GetCompleteResultId().Clear()
        Dim log = Run(form, task)
        Assert.Contains("生成淘客链接完成", log)
        Assert.DoesNotContain("宝贝页没有提交商品淘客链接", log)
        Assert.Contains("上传完毕", log)
        Assert.Equal(Runing.MissionState.未开始, task.GetState())
        Assert.Empty(Runing.RuningMission)
    End Sub

    <Fact>
    Public Sub S8RecordsComeWithItemInfoAndReviews()
        Dim form = FreshStart(Dede)
        Dim task = MakeTask(form, "蘑菇街", "cat=1&q=")
        ' PidAcquisition passes num 1 with the search, and SetRatePage(1) asks for one review
        ' page, which the run's log must then report.
        task.PidAcquisition = New Dictionary(Of String, String) From {{"num", "1"}}
        task.SetRatePage(1)
        Dim result = Runing.GetData_S8(task)
        Assert.NotEmpty(result.Records)
        task.GetCompleteResultId().Clear()
        Dim log = Run(form, task)
        Assert.Contains("采集到评论", log)
        Assert.Equal(Runing.MissionState.未开始, task.GetState())
    End Sub

    <Fact>
    Public Sub ImagesAreFetchedByTheSitesImageHelper()
        ' A PHPCMS site: DedeCMS names its image folders with a hidden date format.
        Dim form = FreshStart(SiteEntry("http://phpcms.cms.test/", "cms_phpcms", "v9"))
        Dim task = MakeTask(form, "蘑菇街", "cat=1&q=", "http://phpcms.cms.test/")
        task.PidAcquisition = New Dictionary(Of String, String) From {{"num", "1"}}
        Dim result = Runing.GetData_S8(task)
        ' Pictures go to a temp folder. CInt converts PicFileSize and PicWidth before comparing,
        ' so a missing value fails the check as well as a zero one.
        task.SetPicLocation(Path.Combine(Path.GetTempPath, "cyrivel-pics"))
        Answering(Sub() Runing.DownLoadFile(result))
        Assert.NotEmpty(result.Records)
        Assert.All(result.Records, Sub(r) Assert.True(CInt(r.PicFileSize) > 0))
        Assert.All(result.Records, Sub(r) Assert.True(CInt(r.PicWidth) > 0))
    End Sub

    <Fact>
    Public Sub WhenTheImageHelperFailsImagesAreFetchedHereIntoTheMediaFolder()
        ' No image helper answers on this host, so the pictures are fetched and thumbnailed here.
        Const Site As String = "http://nohelper.cms.test/"
        Dim form = FreshStart(SiteEntry(Site, "cms_phpcms", "v9"))
        Dim task = MakeTask(form, "蘑菇街", "cat=1&q=", Site)
        task.PidAcquisition = New Dictionary(Of String, String) From {{"num", "1"}}
        Dim result = Runing.GetData_S8(task)
        ' The 原图 thumbnail case with size 0,0 is registered and named as the lit picture. The
        ' media folder gets a unique name from the clock ticks, so the listing checks only this
        ' run's folder.
        Runing.AppInfo.ThumbnailCases("原图") = New Runing.ApplicationData.ThumbnailCase("原图", New Point(0, 0))
        result.UploadRule.LitPicName("原图")
        Dim media = "up" & Now.Ticks
        result.UploadRule.MediasDir(media)
        ' The media folder is made on the FTP server first, so the only folder DownLoadFile has to
        ' create is the dated one under it.
        Runing.MakeDir("ftp://127.0.0.1/" & media, "cms", "cms", String.Empty, True)
        Answering(Sub() Runing.DownLoadFile(result))
        Assert.NotEmpty(result.Records)
        ' Every picture was fetched, and the dated folder made under the media directory.
        Assert.All(result.Records, Sub(r) Assert.NotEqual(Runing.AcquisitionResult.AcquisitionErrInfo.FailCreateFolder, r.GetAcquisitionInfo()))
        Dim list = Net.FtpWebRequest.Create("ftp://127.0.0.1/" & media & "/")
        list.Method = Net.WebRequestMethods.Ftp.ListDirectory
        list.Credentials = New Net.NetworkCredential("cms", "cms")
        Using reader As New StreamReader(list.GetResponse().GetResponseStream())
            ' The listing must contain today's date in yyyy-MM-dd form, which is the name of the
            ' dated folder.
            Assert.Contains(Format(Now, "yyyy-MM-dd"), reader.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub AitaobaoPagesBecomeRecords()
        Dim form = FreshStart(Dede)
        Dim task = MakeTask(form, "艾淘宝", "")
        ' 艾淘宝 takes its pages from URLAcquisition rather than from the task URL, which is left
        ' empty.
        task.URLAcquisition = New List(Of String) From {"http://www.qiying666.com/category/1"}
        Dim result = Runing.Getdata_All(task)
        Assert.NotEmpty(result.Records)
        Assert.All(result.Records, Sub(r) Assert.NotEqual("", r.GetTitle()))
        ' Each field is found wherever the item page holds it.
        Assert.All(result.Records, Sub(r) Assert.True(r.GetPrice() > 0))
        ' Picture addresses must match the pattern exactly, ending in a numeric name with a jpg or
        ' png extension.
        Assert.All(result.Records, Sub(r) Assert.Matches("^http://cbu01\.alicdn\.com/img/ibank/\d+\.(jpg|png)$", r.GetPicUrl()))
        Assert.All(result.Records, Sub(r) Assert.NotEqual("", r.GetShopTitle()))
    End Sub

    <Fact>
    Public Sub S8SettingsFilterTheSearch()
        Dim form = FreshStart(Dede)
        Dim task = MakeTask(form, "蘑菇街", "cat=1&q=")
        task.PidAcquisition = New Dictionary(Of String, String) From {{"num", "1"}}
        Dim first = Runing.GetData_S8(task).Records.Select(Function(r) r.GetId()).ToList
        ' Adding page 2 to the same PidAcquisition must give a non-empty list that shares no id
        ' with the first, showing the setting reaches the search.
        task.PidAcquisition.Add("page", "2")
        Dim second = Runing.GetData_S8(task).Records.Select(Function(r) r.GetId()).ToList
        Assert.NotEmpty(second)
        Assert.Empty(first.Intersect(second))
    End Sub

    <Fact>
    Public Sub AMallItemsReviewsComeFromItsShopEachOnce()
        Dim form = FreshStart(Dede)
        Dim task = MakeTask(form, "蘑菇街", "cat=1&q=")
        task.SetRatePage(3)
        task.SetRateRnd(True)
        Dim rec As New Runing.AcquisitionResult.Record
        rec.SetId("10001")
        ' The record is bound to a result of this task, so GetItemInfo and GetRates work with its
        ' settings of three review pages and SetRateRnd on.
        rec.SetResult(New Runing.AcquisitionResult(task))
        Runing.GetItemInfo(New 公共.Website(Dede, ""), "http://item.taobao.com/item.htm?id=10001", rec)
        Assert.Equal("http://shop60001.taobao.com/mall-list.htm?search=y&cat=10001", rec.GetRateUrl())
        ' Two of its seven reviews have the same title.
        Runing.GetRates(rec)
        ' A count of seven, with two sharing a title, means reviews are not merged by title.
        Assert.Equal(7, rec.Rates.Count)
    End Sub

    <Fact>
    Public Sub PagesAreReadWithAnUppercaseSchemeAndChinesePostBodies()
        FreshStart(Dede)
        Assert.Contains("nav f-menu", Runing.ReadUrl("HTTP://www.qiying666.com/category/", Nothing, Nothing))
        Assert.Contains("nav f-menu", Runing.ReadUrl("www.qiying666.com/category/", Nothing, Nothing, Nothing, True, True, "q=连衣裙"))
        Assert.Equal("中a", Runing.DecodeUnicodeEscapes("\u4e2da"))
    End Sub

    <Fact>
    Public Sub AMeilishuoTaskWithoutPageLimitEndsWhenItsListFails()
        Dim form = FreshStart(Dede)
        Dim task = MakeTask(form, "美丽说", "http://www.meilishuo.com/?nosuch.test/aj/goods&cat=1")
        task.SetPage(New Point(1, 0))
        ' Collection runs on the thread pool with a 20 s limit. An end page of 0 leaves the run
        ' bounded only by the failing list, so a run that kept retrying would make Wait return
        ' false.
        Dim collect = Threading.Tasks.Task.Run(Function() Runing.GetData_Meilishuo(task))
        Assert.True(collect.Wait(20000))
    End Sub

    <Fact>
    Public Sub AResultFileThatCannotBeWrittenIsReported()
        Dim form = FreshStart(Dede)
        Dim task = MakeTask(form, "美丽说", "http://www.meilishuo.com/?www.meilishuo.com/aj/goods&cat=1")
        task.SetPage(New Point(1, 1))
        ' A data folder below a file cannot be made.
        task.SetDataLocation(Path.Combine(TaskFile("美丽说"), "data"))
        ' Run returns the archived session's text, which must hold the save failure message.
        Assert.Contains("保存采集结果失败", Run(form, task))
    End Sub

    <Fact>
    Public Sub AFailingOrEmptyRunDoesNotBlockTheQueue()
        Dim form = FreshStart(Dede)
        ' The 小二 list at this address yields no data. The run must still end with the task at 未开始
        ' and RuningMission empty.
        Dim task = MakeTask(form, "小二", "http://xiaoer.test/list")
        Dim log = Run(form, task)
        Assert.Contains("本页未获取到任何数据", log)
        Assert.Equal(Runing.MissionState.未开始, task.GetState())
        Assert.Empty(Runing.RuningMission)
    End Sub

    <Fact>
    Public Sub StopReturnsEveryTaskToReadyAndStartsNoQueuedOne()
        Dim form = FreshStart(Dede)
        Dim tasks = {"甲", "乙", "丙"}.Select(Function(name) MakeTask(form, "美丽说", "http://www.meilishuo.com/?www.meilishuo.com/aj/goods&cat=1", Dede, name)).ToList
        For Each task In tasks
            task.SetState(Runing.MissionState.排队中)
            task.ResumeQueued()
        Next
        ' Queuing three tasks starts only the first; the other two wait in 排队中, so one task runs
        ' at a time.
        Assert.Equal({Runing.MissionState.采集中, Runing.MissionState.排队中, Runing.MissionState.排队中}, tasks.Select(Function(t) t.GetState()).ToArray)
        Answering(Sub()
                      ' After StopRunTasks, messages are pumped for a fixed 3 s, long enough for a
                      ' queued task to start if the queue were not held. Every task must end in
                      ' 就绪.
                      Runing.StopRunTasks()
                      Dim until = Now.AddSeconds(3)
                      While Now < until
                          Application.DoEvents()
                          Threading.Thread.Sleep(20)
                      End While
                  End Sub)
        Assert.All(tasks, Sub(t) Assert.Equal(Runing.MissionState.就绪, t.GetState()))
        Assert.Empty(Runing.RuningMission)
    End Sub
End Class

' Handles scheduling, running, loading and saving for one acquisition task. Schedule first checks
' that the watermark image, keyword-link library, tag library and synonym/segmenter resources
' named by the upload rules are present. If any is missing, it logs through the main form and puts
' the task in the 排错中 state. Otherwise it arms the task's timer for the next time of day in the
' acquisition time list, or for the first listed time tomorrow. FinishRun clears the finished
' task, removes it from the shared RuningMission queue and starts the queue's new head on its own
' thread. LoadFromFile fills the task's settings and that time list from an encrypted XML file,
' and SaveConfig writes the task back.
Imports System.Threading
Imports System.Xml
Imports System.IO
Imports System.IO.Directory
Imports System.Management
Imports System.Windows.Forms

Partial Public Module Runing
#Region "变量属性"
    Partial Public NotInheritable Class AcquisitionTask

        ''' <summary>
        ''' 安排任务的下次运行时间
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Schedule(ByVal i As Short)
            ' Each resource failure below sets the error state and exits before the timer is
            ' touched, so the task stays unscheduled until Schedule is called again.
            Try
                ' The index passed in is kept in Line; StopThread's log text and ResumeQueued's
                ' call back into Schedule both use it.
                Line = i
                Dim IconPath As String
                ' If WaterMarkName is not a key of WaterMarkCases, Item throws. The Catch then
                ' logs the error and marks the task as erroring, with no timer set.
                If GetUploadRules().WaterMarkName.Length > 0 Then
                    IconPath = AppInfo.WaterMarkCases.Item(GetUploadRules().WaterMarkName).IconPath
                    If Not IO.File.Exists(IconPath) Then
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportStepOne), TimeOfDay.TimeOfDay.ToString & "|" & GetCaption() & "|" & "该配置文件水印图片,不存在！" & IconPath & "！")
                        SetState(MissionState.排错中)
                        Me.StateErrInfo = "图片水印不存在！"
                        ChangeState(Me)
                        Exit Sub
                    End If
                End If
                If GetUploadRules().KeyLinkName.Length > 0 Then
                    ' The library is loaded only when it is not already held under that name, and
                    ' a failed LoadKeyLinkLib is reported as the file not existing.
                    If AppInfo.KeyLinkLib Is Nothing OrElse Not AppInfo.KeyLinkLib.ContainsKey(GetUploadRules().KeyLinkName) Then
                        If Not AppInfo.LoadKeyLinkLib(GetUploadRules().KeyLinkName) Then
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportStepTwo), TimeOfDay.TimeOfDay.ToString & "|" & GetCaption() & "|" & "该配置文件关键字库文件:" & GetUploadRules().KeyLinkName & "不存在！")
                            SetState(MissionState.排错中)
                            Me.StateErrInfo = "关键字库文件不存在！"
                            ChangeState(Me)
                            Exit Sub
                        End If
                    End If
                End If
                ' The name "不使用Tag库" means no tag library, so it is skipped just like an empty
                ' name.
                If GetUploadRules().TagName.Length > 0 AndAlso GetUploadRules().TagName <> "不使用Tag库" Then
                    If AppInfo.TagLib Is Nothing OrElse Not AppInfo.TagLib.ContainsKey(GetUploadRules().TagName) Then
                        If Not AppInfo.LoadTagLib(GetUploadRules().TagName) Then
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportStepThree), TimeOfDay.TimeOfDay.ToString & "|" & GetCaption() & "|" & "该配置文件Tag库文件:" & GetUploadRules().TagName & "不存在！")
                            SetState(MissionState.排错中)
                            Me.StateErrInfo = "Tag库文件不存在！"
                            ChangeState(Me)
                            Exit Sub
                        End If
                    End If
                End If
                ' AndAlso binds tighter than OrElse, so this reads as (PseTitle with no synonym
                ' library) or (PseBody with no synonym library). Because of the AndAlso below,
                ' LoadSegmenter is only tried after LoadSynonyms succeeds.
                If GetUploadRules().PseTitle = True AndAlso AppInfo.SynonymsLib Is Nothing OrElse GetUploadRules().PseBody = True AndAlso AppInfo.SynonymsLib Is Nothing Then
                    ' The synonyms library is always loaded under the fixed name "系统百科词库",
                    ' whatever the upload rules say.
                    If Not (AppInfo.LoadSynonyms("系统百科词库") AndAlso AppInfo.LoadSegmenter()) Then
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportStepFour), TimeOfDay.TimeOfDay.ToString & "|" & GetCaption() & "|" & "中文分词库或者词库没有加载成功！")
                        SetState(MissionState.排错中)
                        Me.StateErrInfo = "中文分词库或者词库没有加载！"
                        ChangeState(Me)
                        Exit Sub
                    End If
                End If
                ' With no scheduled times the task runs at once by calling the timer handler
                ' directly, and no interval is set.
                If GetAcqTime().Count = 0 Then OnTimerTick(GetTimeRun(), Nothing) : Exit Sub
                ' A task that is neither running nor queued is shown as 已结束 while it waits for its
                ' next slot.
                If GetState() <> MissionState.采集中 AndAlso GetState() <> MissionState.排队中 Then SetState(MissionState.已结束)
                For index As Integer = 0 To GetAcqTime().Count - 1
                    ' Only the time of day is compared, so the date part of stored times is
                    ' ignored. The first entry more than one second ahead wins, which gives the
                    ' earliest slot only when the list is in ascending order.
                    If GetAcqTime().Item(index).TimeOfDay > (Now.AddSeconds(1).TimeOfDay) Then
                        NexRunTime = GetAcqTime().Item(index) '下次运行时间显示
                        Dim CurTime As Date = Now
                        Dim lngDiff As Long
                        ' Worked example: at 10:00:00 with a slot at 10:05:00 the difference is
                        ' 300 s, plus 1 gives 301, so the interval is 301000 ms.
                        lngDiff = (DateDiff(DateInterval.Second, CurTime, CurTime.Add(GetAcqTime().Item(index).TimeOfDay - CurTime.TimeOfDay)) + 1) * 1000 '+1 To Avoid too fast
                        ' Stopping before setting Interval and starting again makes the new
                        ' countdown run from now.
                        GetTimeRun().Stop()
                        GetTimeRun().Interval = lngDiff
                        GetTimeRun().Start()
                        ChangeState(Me)
                        Exit Sub
                    End If
                Next
                ' No slot is left today, so the first listed time on tomorrow's date is used.
                Dim NextRunDate As Date = (Date.Now.AddDays(1).Date + GetAcqTime().Item(0).TimeOfDay)
                Dim lngDiff2 As Long
                ' Worked example: at 23:00:00 with a first slot of 08:00 the target is tomorrow
                ' 08:00, 32400 s away, so the interval is 32400000 ms. No extra second is added
                ' here.
                lngDiff2 = DateDiff(DateInterval.Second, Now, Date.Now.Add(NextRunDate - Now)) * 1000
                GetTimeRun().Stop()
                GetTimeRun().Interval = lngDiff2
                GetTimeRun().Start()
                ChangeState(Me)
            Catch ex As Exception
                ' Unlike the resource checks above, this path does not call ChangeState after
                ' setting the error state.
                Mform.BeginInvoke(New LogCallback(AddressOf ReportStepOne), TimeOfDay.TimeOfDay.ToString & "|" & GetCaption() & "|" & ex.Message)
                SetState(MissionState.排错中)
                Me.StateErrInfo = ex.Message
            End Try
        End Sub
        ''' <summary>
        ''' 手动停止采集任务（用户手动停止，或者由于当运行时间已经到了，系统自动停止采集任务）
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub StopThread()
            ' Returns quietly when there is no worker thread or it has already ended.
            If RunThread Is Nothing OrElse RunThread.IsAlive = False Then Exit Sub
            ' Abort raises ThreadAbortException in the worker; the log line is posted to the main
            ' form asynchronously, so it may appear after this method returns.
            RunThread.Abort()
            Mform.BeginInvoke(New LogCallback(AddressOf ReportStepFive), TimeOfDay.TimeOfDay.ToString & "|" & Line & "号任务进程被强制中断！")
        End Sub
        ''' <summary>
        ''' 检查并且执行任务
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ResumeQueued()
            ' Only an enabled task in the 排队中 state is run now through the timer handler. If it
            ' has scheduled times, Schedule then re-arms the timer for its next slot.
            If GetExecute() AndAlso GetState() = MissionState.排队中 Then
                OnTimerTick(GetTimeRun(), Nothing)
                If GetAcqTime().Count > 0 Then Schedule(Line)
            End If
        End Sub

        ''' <summary>
        ''' 任务运行结束，启动队列中的下一个任务
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub FinishRun()
            ' A task with no scheduled times goes back to 未开始; one with times goes to 已结束 and
            ' waits for its next slot.
            If GetAcqTime().Count = 0 Then
                SetState(MissionState.未开始)
            Else
                SetState(MissionState.已结束)
            End If
            ' With RunThread cleared, later StopThread calls on this task do nothing.
            RunThread = Nothing
            ChangeState(Me)
            RaiseEvent MissionOver(Me)
            ' RuningMission works as a first-in, first-out queue: the finished task is removed and
            ' whatever is now at index 0 is started.
            RuningMission.Remove(Me)
            If RuningMission.Count > 0 Then
                RuningMission(0).SetState(MissionState.采集中)
                ' RunTask receives the task object as its thread argument.
                Dim NextThread As New Thread(AddressOf RunTask)
                NextThread.Start(RuningMission(0))
                ' The event is raised with the task just started.
                RaiseEvent MissionStart(RuningMission(0))
            End If
        End Sub

        ''' <summary>
        ''' 从文件载入任务
        ''' </summary>
        ''' <remarks></remarks>
        Public Function LoadFromFile(ByVal FileName As String) As Boolean
            ' Returns False without changing the task when decryption gives empty text, the XML
            ' does not parse, or there is no Set root. A missing required element such as Page,
            ' Url or NextTimeList instead throws NullReferenceException out of this method.
            Dim XmlText As String = 公共.DecryptFile(FileName, 公共.FileKey)
            If XmlText.Length = 0 Then Return False
            Dim ProcSetXML As New XmlDocument()
            Try
                ProcSetXML.LoadXml(XmlText)
            Catch ex As Exception
                Return False
            End Try
            If ProcSetXML("Set") Is Nothing Then Return False
            ' A Min/Max pair of 0 and 0 is later stored as Point.Empty or PointF.Empty, meaning no
            ' range.
            Dim PageStart As Integer = CInt(ProcSetXML("Set")("Page")("Min").InnerText)
            Dim PageEnd As Integer = CInt(ProcSetXML("Set")("Page")("Max").InnerText)
            Dim PriceMin As Integer = CInt(ProcSetXML("Set")("Price")("Min").InnerText)
            Dim PriceMax As Integer = CInt(ProcSetXML("Set")("Price")("Max").InnerText)
            SetCaption(IO.Path.GetFileNameWithoutExtension(FileName))
            SetWebsite(ProcSetXML("Set")("Website").InnerText)
            SetCaseName(ProcSetXML("Set")("CaseName").InnerText)
            SetTaskFileName(FileName)
            SetUrl(ProcSetXML("Set")("Url").InnerText)
            ' The keyword is kept only when Url is not blank; otherwise it is stored as an empty
            ' string.
            SetKeyword(IIf(ProcSetXML("Set")("Url").InnerText.Trim() = String.Empty, String.Empty, ProcSetXML("Set")("Keyword").InnerText))
            SetDataLocation(ProcSetXML("Set")("DataLocation").InnerText)
            SetExecute(True)
            SetOnlyShopping(CBool(ProcSetXML("Set")("OnlyShopping").InnerText))
            ' Optional elements that are absent leave the task's current value unchanged.
            If ProcSetXML("Set")("OnlyInfomation") IsNot Nothing Then
                SetOnlyInfomation(CBool(ProcSetXML("Set")("OnlyInfomation").InnerText))
            End If
            SetPage(IIf(PageStart = 0 AndAlso PageEnd = 0, Point.Empty, New Point(PageStart, PageEnd)))
            SetPicLocation(ProcSetXML("Set")("PicLocation").InnerText)
            SetPriceRange(IIf(PriceMin = 0 AndAlso PriceMax = 0, PointF.Empty, New PointF(PriceMin, PriceMax)))
            SetUploadRules(New UpRules(ProcSetXML("Set")(StringTable.io(-1793912766))))
            SetEveryDay(CBool(ProcSetXML("Set")("EveryDay").InnerText))
            If ProcSetXML("Set")("API") IsNot Nothing Then
                Me.ApiAcquisition = New Dictionary(Of String, String)()
                Dim XmlMissionProperty As XmlNode = ProcSetXML("Set")("API")
                For index As Integer = 0 To XmlMissionProperty.ChildNodes.Count - 1
                    Me.ApiAcquisition.Add(XmlMissionProperty.ChildNodes(index).Name, XmlMissionProperty.ChildNodes(index).InnerText)
                Next
            End If
            If ProcSetXML("Set")("PID") IsNot Nothing Then
                Me.PidAcquisition = New Dictionary(Of String, String)()
                Dim XmlMissionProperty As XmlNode = ProcSetXML("Set")("PID")
                For index As Integer = 0 To XmlMissionProperty.ChildNodes.Count - 1
                    ' Underscores are stripped from PID names, so "a_b" and "ab" map to the same
                    ' key, and Dictionary.Add throws ArgumentException on that or any repeated
                    ' name.
                    Me.PidAcquisition.Add(XmlMissionProperty.ChildNodes(index).Name.Replace("_", ""), XmlMissionProperty.ChildNodes(index).InnerText)
                Next
            End If
            If ProcSetXML("Set")("ShopInfo") IsNot Nothing Then
                Me.ApiShopAcquisition = New Dictionary(Of String, String)()
                Dim XmlMissionProperty As XmlNode = ProcSetXML("Set")("ShopInfo")
                For index As Integer = 0 To XmlMissionProperty.ChildNodes.Count - 1
                    Me.ApiShopAcquisition.Add(XmlMissionProperty.ChildNodes(index).Name, XmlMissionProperty.ChildNodes(index).InnerText)
                Next
            End If
            If ProcSetXML("Set")("CollectionURL") IsNot Nothing Then
                Me.URLAcquisition = New List(Of String)()
                Dim XmlMissionProperty As XmlNode = ProcSetXML("Set")("CollectionURL")
                For index As Integer = 0 To XmlMissionProperty.ChildNodes.Count - 1
                    Me.URLAcquisition.Add(XmlMissionProperty.ChildNodes(index).InnerText)
                Next
            End If
            If ProcSetXML("Set")("Line") IsNot Nothing Then
                ' Element names differ from their setters here: Line goes to SetRatePage, IsBand
                ' to SetRateRnd and RunAtStartup to SetAcqShop.
                SetRatePage(CInt(ProcSetXML("Set")("Line").InnerText))
            End If
            If ProcSetXML("Set")("IsBand") IsNot Nothing Then
                SetRateRnd(CBool(ProcSetXML("Set")("IsBand").InnerText))
            End If
            If ProcSetXML("Set")("RunAtStartup") IsNot Nothing Then
                SetAcqShop(CBool(ProcSetXML("Set")("RunAtStartup").InnerText))
            End If
            Dim TimeNode As XmlNode = ProcSetXML("Set")("NextTimeList")
            For index As Integer = 0 To TimeNode.ChildNodes.Count - 1
                ' Times are appended to the existing list, so loading twice into the same task
                ' repeats every slot. Date.Parse uses the current culture.
                GetAcqTime().Add(CDate(Format(Date.Parse(TimeNode.ChildNodes(index).InnerText), "yyyy-MM-dd HH:mm:ss")))
            Next
            ' When the WebSiteSaveID setting is off, completed IDs are restored from a .Data file
            ' beside the task file. Its text holds result IDs separated by ';', then '|', then
            ' shop IDs; for example, "1;2|7" gives results 1 and 2 and shop 7. An empty first part
            ' adds one empty ID.
            If Not My.Settings.WebSiteSaveID Then
                Dim MissionReportPath As String = IO.Path.GetDirectoryName(FileName)
                ' A directory separator is added only when the directory path does not already end
                ' in one.
                Dim ArgPath As String = MissionReportPath & IIf(MissionReportPath.Substring(MissionReportPath.Length - 1, 1) = IO.Path.DirectorySeparatorChar, String.Empty, IO.Path.DirectorySeparatorChar) & IO.Path.GetFileNameWithoutExtension(FileName) & ".Data"
                If IO.File.Exists(ArgPath) = True Then
                    Dim ArrStr() As String = IO.File.ReadAllText(ArgPath).Split("|"c)
                    GetCompleteResultId().AddRange(ArrStr(0).Split(";"c))
                    If ArrStr.Length > 1 Then GetCompleteShopId().AddRange(ArrStr(1).Split(";"c))
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' 保存任务
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SaveConfig()
            ' SaveToXml runs before the path is worked out and before GetXmlDoc is read for
            ' writing.
            SaveToXml()
            Dim CurrentFilename As String
            Dim TaskPath As String
            ' A task with no file yet gets Task\<Caption>.XML under the startup folder, which is
            ' created if needed. The path is stored, so later saves overwrite the same file.
            If GetTaskFileName() Is Nothing Then
                TaskPath = Application.StartupPath & IIf(Application.StartupPath.Substring(Application.StartupPath.Length - 1, 1) <> IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar, String.Empty) & "Task"
                If Not IO.Directory.Exists(TaskPath) Then
                    IO.Directory.CreateDirectory(TaskPath)
                End If
                CurrentFilename = GetCaption() & ".XML"
                SetTaskFileName(IO.Path.Combine(TaskPath, CurrentFilename))
            Else
                CurrentFilename = IO.Path.GetFileName(GetTaskFileName())
            End If
            ' Encryption or write errors are shown through ForwardMessage and a modal box and are
            ' not rethrown, so the caller cannot tell that saving failed.
            Try
                公共.EncryptFile(GetXmlDoc().OuterXml, GetTaskFileName(), 公共.FileKey)
            Catch ex As Exception
                ForwardMessage("保存任务失败：" & ex.Message)
                MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End Try
        End Sub

    End Class
#End Region

End Module

' Scheduled collection and the log panel (J11, J12).
<Collection("program")>
Public Class ScheduleTests
    Const Dede As String = "http://dede.cms.test/"

    ''' <summary>The schedule panel, shown as its toggles would.</summary>
    Private Shared Function SchedulePanel(ByVal form As Form1) As 采集
        Dim c = form.采集C
        c.GetPagingGroup().Visible = True
        c.GetFilterGroup().Visible = True
        c.GetDepthPanel().Visible = True
        Return c
    End Function

    ''' <summary>
    ''' Returns the built time slots in the order the list box shows them.
    ''' </summary>
    Private Shared Function Slots(ByVal c As 采集) As String()
        Return c.GetDepthListBox().Items.Cast(Of String).ToArray
    End Function

    <Fact>
    Public Sub IntervalModesBoundTheIntervalAndBuildTheDaysSlots()
        Dim c = SchedulePanel(FreshStart(Dede))
        ' The upper radio button sets hours mode, bounded 1 to 24. Eight hours splits the day into
        ' 00:00, 08:00 and 16:00. Seven hours gives four slots, because 21:00 plus 7 passes
        ' midnight.
        c.GetUpperRadioButton().Checked = True
        Assert.Equal({1D, 24D}, {c.GetDepthUpDown().Minimum, c.GetDepthUpDown().Maximum})
        c.GetDepthUpDown().Value = 8
        c.GetAddDepthButton().PerformClick()
        Assert.Equal({"00:00", "08:00", "16:00"}, Slots(c))
        c.GetDepthUpDown().Value = 7
        ' The second click rebuilds the list rather than appending to it.
        c.GetAddDepthButton().PerformClick()
        Assert.Equal({"00:00", "07:00", "14:00", "21:00"}, Slots(c))
        ' The lower radio button sets minutes mode, bounded 30 to 999. 360 minutes is 6 hours, so
        ' the day gets four slots.
        c.GetLowerRadioButton().Checked = True
        Assert.Equal({30D, 999D}, {c.GetDepthUpDown().Minimum, c.GetDepthUpDown().Maximum})
        c.GetDepthUpDown().Value = 360
        c.GetAddDepthButton().PerformClick()
        Assert.Equal({"00:00", "06:00", "12:00", "18:00"}, Slots(c))
        ' On opening, the clear item is enabled only when a slot is selected. Clearing index 1
        ' removes 06:00 and leaves the rest.
        Raise(c.清除ContextMenuStrip, "OnOpening", New ComponentModel.CancelEventArgs)
        Assert.False(c.清除RToolStripMenuItem.Enabled)
        c.GetDepthListBox().SelectedIndex = 1
        Raise(c.清除ContextMenuStrip, "OnOpening", New ComponentModel.CancelEventArgs)
        Assert.True(c.清除RToolStripMenuItem.Enabled)
        c.清除RToolStripMenuItem.PerformClick()
        Assert.Equal({"00:00", "12:00", "18:00"}, Slots(c))
    End Sub

    <Fact>
    Public Sub ScheduleWithNoTaskIsRefused()
        Dim c = FreshStart(Dede).采集C
        ' Checking the schedule box with no task shows the refusal, unchecks the box again and
        ' leaves the timer off.
        Assert.Equal({"你的采集任务为空"}, Answering(Sub() c.GetDepthCheckBox().Checked = True))
        Assert.False(c.GetDepthCheckBox().Checked)
        Assert.False(c.GetTimer().Enabled)
    End Sub

    <Fact>
    Public Sub ScheduleArmsTheTimerForTheNextSlotAndStartAsksBeforeStoppingIt()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        Dim c = SchedulePanel(form)
        c.GetLowerRadioButton().Checked = True
        c.GetDepthUpDown().Value = 30
        c.GetAddDepthButton().PerformClick()
        c.GetDepthCheckBox().Checked = True
        ' The list box Tag holds the index of the next slot. It may be 0 when every slot today has
        ' passed. The interval range allows the 30-minute gap plus 2 s of slack.
        Dim nextSlot = CDate(Slots(c)(CInt(c.GetDepthListBox().Tag)))
        Assert.True(nextSlot.TimeOfDay > Now.TimeOfDay OrElse CInt(c.GetDepthListBox().Tag) = 0)
        Assert.True(c.GetTimer().Enabled)
        Assert.InRange(c.GetTimer().Interval, 1000, 30 * 60 * 1000 + 2000)
        Assert.Equal("已開啟定時", form.GetTaskStatusLabel().Text)
        Assert.Equal("已開啟定時", form.GetTaskStatusMenuItem().Text)
        Assert.Equal("等待开始", form.开始采集Button.Text)
        ' With the last slot marked, fewer slots are built: the first is marked and armed.
        c.GetDepthListBox().Tag = Slots(c).Length - 1
        c.GetUpperRadioButton().Checked = True
        c.GetDepthUpDown().Value = 24
        c.GetAddDepthButton().PerformClick()
        Assert.Equal(0, CInt(c.GetDepthListBox().Tag))
        Assert.True(c.GetTimer().Enabled)
        ' A run that ends while the schedule waits leaves the button waiting.
        Runing.HaveMissionStart(Runing.Missions("甲"))
        Answering(Sub() Runing.Missions("甲").FinishRun())
        Assert.Equal("等待开始", form.开始采集Button.Text)
        Dim asked = Answering(Sub() form.开始采集Button.PerformClick(), DialogResult.Yes)
        Assert.Equal({"任务处于等待开始时间中，确定停止此任务吗？"}, asked)
        Assert.False(c.GetTimer().Enabled)
        Assert.Equal("开始采集", form.开始采集Button.Text)
        Assert.Equal({"未開啟定時", "未開啟定時", ""}, {form.GetTaskStatusLabel().Text, form.GetTaskStatusMenuItem().Text, form.GetTaskStatusLabel().ToolTipText})
    End Sub

    <Fact>
    Public Sub TheTimerRunsTheTasksAndArmsAgain()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        Dim c = SchedulePanel(form)
        c.GetUpperRadioButton().Checked = True
        ' One-hour slots give 24 entries, so the next slot is at most an hour away. Raising OnTick
        ' runs the tasks at once; the refused task is marked 忽略 and the timer is armed again.
        c.GetDepthUpDown().Value = 1
        c.GetAddDepthButton().PerformClick()
        c.GetDepthCheckBox().Checked = True
        Dim shown = Answering(Sub() Raise(c.GetTimer(), "OnTick", EventArgs.Empty))
        ' RunTasks' licence gate: an unregistered copy has no site the task may run on.
        Assert.Equal({"任务库中没有可用任务。"}, shown)
        Assert.Equal(Runing.MissionState.忽略, Runing.Missions("甲").GetState())
        Assert.True(c.GetTimer().Enabled)
    End Sub

    <Fact>
    Public Sub ATaskWithRunTimesWaitsForTheNextOne()
        Dim form = FreshStart(Dede)
        SubmitTask(form, Dede, "甲")
        Dim task = Runing.Missions("甲")
        Dim later = Now.AddMinutes(10)
        task.SetAcqTime(New List(Of Date) From {later})
        ' With one run time 10 minutes ahead, Schedule leaves the task in 已结束 and arms its own
        ' timer. The 9-to-11-minute range absorbs the time the test takes.
        task.Schedule(1)
        Assert.Equal(Runing.MissionState.已结束, task.GetState())
        Assert.True(task.GetTimeRun().Enabled)
        Assert.InRange(task.GetTimeRun().Interval, 9 * 60 * 1000, 11 * 60 * 1000)
        ' A watermark that is not set up stops the task with the reason shown.
        task.GetUploadRules().WaterMarkName("无此水印")
        task.Schedule(1)
        Assert.Equal(Runing.MissionState.排错中, task.GetState())
        Assert.NotEmpty(task.StateErrInfo)
    End Sub
End Class

<Collection("program")>
Public Class LogTests
    Const Dede As String = "http://dede.cms.test/"

    <Fact>
    Public Sub EachRunsLinesAreKeptAsASessionThatCanBeShownDeletedAndCleared()
        Dim form = FreshStart(Dede)
        Dim c = form.采集C
        SubmitTask(form, Dede, "日志任务")
        Dim task = Runing.Missions("日志任务")
        ' With the task started, each 添加任务 line shows in the status text and the live log.
        ' FinishRun then archives those lines as a session whose name ends with the task name.
        Runing.HaveMissionStart(task)
        Form1.添加任务("第一行")
        Assert.Equal("第一行", form.StateText.Text)
        Assert.Contains("第一行", c.GetLogTextBox().Text)
        Answering(Sub() task.FinishRun())
        ' Item 0 stays the live all-tasks entry, and the new session follows it. The live box is
        ' emptied, so a later line is kept apart from the archived session shown on selection.
        Dim items = c.GetLogListBox().Items.Cast(Of String).ToList
        Assert.Equal("实时全部任务", items(0))
        Dim session = items(1)
        Assert.EndsWith("-日志任务", session)
        Assert.Equal("", c.GetLogTextBox().Text)
        Form1.添加任务("第二行")
        c.GetLogListBox().SelectedItem = session
        Assert.Contains("第一行", c.GetLogTextBox().Text)
        Assert.DoesNotContain("第二行", c.GetLogTextBox().Text)
        ' GetErrorLogMenuItem removes the selected session, and GetLogMenuItem empties the whole
        ' list, the live entry included.
        c.GetErrorLogMenuItem().PerformClick()
        Assert.DoesNotContain(session, c.GetLogListBox().Items.Cast(Of String))
        c.GetLogMenuItem().PerformClick()
        Assert.Empty(c.GetLogListBox().Items)
        ' A run that ends after the clear is archived in the emptied list.
        Answering(Sub() task.FinishRun())
        Assert.EndsWith("-日志任务", c.GetLogListBox().Items.Cast(Of String).Single)
    End Sub

    <Fact>
    Public Sub TheLogAndSchedulePanelsToggle()
        Dim c = FreshStart(Dede).采集C
        Dim logList = c.GetLogListBox()
        Dim shown = logList.Visible
        ' Each click on a divider label flips its panel's visibility, so two clicks restore the
        ' start state. The paging group is shown before the schedule divider is tried.
        Raise(c.GetLogDividerLabel(), "OnClick", EventArgs.Empty)
        Assert.NotEqual(shown, logList.Visible)
        Raise(c.GetLogDividerLabel(), "OnClick", EventArgs.Empty)
        Assert.Equal(shown, logList.Visible)
        c.GetPagingGroup().Visible = True
        Dim schedule = c.GetDepthPanel().Visible
        Raise(c.GetDividerLabel(), "OnClick", EventArgs.Empty)
        Assert.NotEqual(schedule, c.GetDepthPanel().Visible)
    End Sub
End Class

' Hosts the acquisition control in the main form and drives its tasks. Main docks a new 采集 control
' into the form, reveals the toolbar buttons, and loads the excluded-character list, category
' trees, application data and task list, then creates the wait event. OnStartClick uses the start
' button's caption as a three-way state: RunTasks checks each executable task's storage database
' and site before scheduling it with a running order number, while StopRunTasks and StopTiming
' wind things down. The ChangeState overloads repaint the task grid's state text, card image and
' tooltips, and re-post themselves to the UI thread with BeginInvoke when a worker calls them.
' RunTask is the per-task entry point: it picks a fetch routine by website and hands any records
' on for storage.
Imports System.Management
Imports System.Security.Cryptography
Imports System.Web
Imports System.Threading
Imports SharpICTCLAS
Imports System.IO
Imports System.Data.OleDb
Partial Public Module Runing


    ''' <summary>
    ''' Main reads the form's buttons and assigns 采集C through this field without assigning the field
    ''' itself, so it must be set before Main runs.
    ''' </summary>
    Public WithEvents Mform As Form1

    Public GuangClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))) 'str1FirstClass,str2SecendClass,str3HighPrice,str4LowPrice,str5Tag

    Public MeilishuoClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))) 'str1FirstClass,str2SecendClass,str3HighPrice,str4LowPrice,str5Tag

    Public MogujieClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))))

    ''' <summary>
    ''' Taken from the Categorys instance created in Main, so it holds whatever that object loaded.
    ''' </summary>
    Public AitaobaoClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))) 'str1FirstClass,str2SecendClass,str3Tag

    Public DatabasePrefix As String

    ''' <summary>
    ''' RunTasks, StopRunTasks, StopTiming and ReportTime all iterate this directly, so it must be
    ''' assigned before any of them runs; OnStartClick starts nothing when it is Nothing or empty.
    ''' </summary>
    Public Missions As Dictionary(Of String, AcquisitionTask)

    Public EditChooseMissions As New List(Of AcquisitionTask)

    Public EditValue As New List(Of String)

    Private _logStore As New Dictionary(Of String, String)

    Private _sitesByName As New Dictionary(Of String, LogWriter)

    Private _logLines As New List(Of String)

    Public Event MissionChange As MissionChangedHandler

    ''' <summary>
    ''' StopRunTasks removes each task it resets to 就绪 from this list.
    ''' </summary>
    Public RuningMission As List(Of AcquisitionTask)

    ''' <summary>
    ''' Copied from Mform in Main. Its Text doubles as the run state: "开始采集" means idle, "停止采集"
    ''' means running, and "等待开始" means waiting for a scheduled time.
    ''' </summary>
    Private WithEvents 开始采集Button As ToolStripButton

    Private _logBox As RichTextBox

    ''' <summary>
    ''' Each row's Tag holds its AcquisitionTask; the parameterless ChangeState casts it back to
    ''' repaint the row.
    ''' </summary>
    Private WithEvents 任务列表DataGridView As DataGridView

    Private _collector As 采集

    Dim _bpBatches As List(Of List(Of ImportRow))

    Dim _recordBatches As List(Of List(Of AcquisitionResult.Record))

    Public AppInfo As ApplicationData

    Public WithOutChars As List(Of Char)

    ''' <summary>
    ''' Created unsignalled in Main; as an AutoResetEvent, each Set releases a single waiting thread
    ''' and then resets.
    ''' </summary>
    Public WaitThread As AutoResetEvent

    Dim _currentSite As 公共.Website

    Private _categoryCache As New Dictionary(Of String, CategoryCache)

    Private _categories As Categorys

    Private _activeSite As LogWriter

    Public UserEdit As Boolean

    Public AcquisitionUp As Boolean = True

    Public ShowLog As Boolean = True

    Public Const SqlSplitString As String = "|||"

    Private _counter As Integer

    ''' <summary>
    ''' The collector control must exist and be docked before its log box, labels and tree views are
    ''' fetched, which is why those lines follow its creation.
    ''' </summary>
    Public Sub Main(ByVal F As Form)
        _collector = New 采集
        _collector.Dock = DockStyle.Fill
        Mform.采集C = _collector
        F.Controls.Add(_collector)
        _collector.BringToFront()
        Mform.开始采集Button.Visible = True
        Mform.系统日志Button.Visible = True
        Mform.账号管理Button.Visible = True
        Mform.小黑屋Button.Visible = True
        Mform.任务计划Button.Visible = True
        开始采集Button = Mform.开始采集Button
        _logBox = _collector.GetLogTextBox()
        ' Setting Parent makes each label a child of a tree view, so the thread and progress
        ' labels are drawn on top of the trees.
        _collector.GetThreadLabel().Parent = _collector.GetRuleTree
        _collector.GetProgressLabel.Parent = _collector.GetSiteTree
        WithOutChars = New List(Of Char)
        ' Every character of the file, separators and line breaks included, becomes one list
        ' entry; for example, a file holding "ab," gives 'a', 'b' and ','. A missing file leaves
        ' the list empty.
        If File.Exists(Application.StartupPath & WithOutCharsPath) Then

            Dim withOutCharsString As String = System.IO.File.ReadAllText(Application.StartupPath & WithOutCharsPath)
            WithOutChars.AddRange(withOutCharsString.ToCharArray)

        End If
        _categories = New Categorys
        ' The source category trees cached in config.bin come back with it.
        GuangClassify = _categories.GuangClassify
        AitaobaoClassify = _categories.AitaobaoClassify
        LoadInfo()
        UpDomainNameInfo()
        LoadEvent()
        LoadAcquisitionTask()
        WaitThread = New AutoResetEvent(False)

    End Sub

    ''' <summary>
    ''' Replaces AppInfo with a freshly loaded instance on each call, then guarantees a "UTF-8"
    ''' body-code entry, so that code is available even when the loaded data lacks it.
    ''' </summary>
    Public Sub LoadInfo()
        AppInfo = New ApplicationData
        AppInfo.Load()
        If Not AppInfo.BodyCodes.ContainsKey("UTF-8") Then
            AppInfo.BodyCodes.Add("UTF-8", New ApplicationData.BodyCodeEntry("UTF-8", "UTF-8"))
        End If
    End Sub

    ''' <summary>
    ''' Worked path: with the caption "开始采集" and at least one mission, both captions switch to
    ''' "停止采集" before RunTasks runs. With no missions, an error box is shown and nothing else
    ''' changes.
    ''' </summary>
    Private Sub OnStartClick(ByVal sender As Object, ByVal e As EventArgs)
        If 开始采集Button.Text = "开始采集" Then
            If Missions IsNot Nothing AndAlso Missions.Count > 0 Then
                开始采集Button.Text = "停止采集"
                Mform.开始采集ToolStripMenuItem.Text = "停止采集"
                开始采集Button.Image = LocalizedResources.LoadBitmap30()
                RunTasks()
            Else
                MessageBox.Show("没有可供采集的任务，请先添加任务。", "提示:", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            ' While the button reads "等待开始", answering No leaves everything as it was. Yes clears
            ' the depth checkbox and lets StopTiming decide the new caption.
            If 开始采集Button.Text = "等待开始" Then
                If MessageBox.Show("任务处于等待开始时间中，确定停止此任务吗？", "等待开始", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    _collector.GetDepthCheckBox().Checked = False
                    StopTiming()
                Else
                    Exit Sub
                End If
            Else
                开始采集Button.Text = "开始采集"
                Mform.开始采集ToolStripMenuItem.Text = "开始采集"
                开始采集Button.Image = LocalizedResources.LoadBitmap29()
                ' Tasks are stopped first; VisitInternet(False) is called only after that.
                StopRunTasks()
                Mform.VisitInternet(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the timer is stopped, the caption depends on the tasks: if any task is still 采集中, the
    ''' button stays "停止采集". For example, with two tasks of which one is collecting, the button
    ''' keeps the stop caption and the tooltip is not cleared.
    ''' </summary>
    Public Sub StopTiming()
        _collector.GetTimer().Stop()
        ' The status reads as at the start again, as before RefreshSchedule armed the timer.
        Mform.GetTaskStatusLabel().Image = Nothing
        Mform.GetTaskStatusLabel().Text = "未開啟定時"
        Mform.GetTaskStatusLabel().ToolTipText = String.Empty
        Mform.GetTaskStatusMenuItem().Text = "未開啟定時"
        For Each aTask As KeyValuePair(Of String, AcquisitionTask) In Missions
            If aTask.Value.GetState() = MissionState.采集中 Then
                开始采集Button.Text = "停止采集"
                Mform.开始采集ToolStripMenuItem.Text = "停止采集"
                开始采集Button.Image = LocalizedResources.LoadBitmap30()
                Exit Sub
            End If
        Next
        开始采集Button.Text = "开始采集"
        开始采集Button.ToolTipText = String.Empty
        开始采集Button.Image = LocalizedResources.LoadBitmap29()
        Mform.开始采集ToolStripMenuItem.Text = "开始采集"
    End Sub

    ''' <summary>
    ''' Always raises MissionChange with True for the given task.
    ''' </summary>
    Public Sub HaveMissionStart(ByVal Task As AcquisitionTask)
        RaiseEvent MissionChange(True, Task)
    End Sub

    ''' <summary>
    ''' Every task's run timer is stopped, including 忽略 ones. Only tasks not in 忽略 are reset to 就绪,
    ''' have their thread stopped and leave RuningMission, so ignored tasks keep their error text
    ''' for the grid refresh at the end.
    ''' </summary>
    Public Sub StopRunTasks()
        For Each aki As KeyValuePair(Of String, AcquisitionTask) In Missions
            aki.Value.GetTimeRun().Stop()
            If aki.Value.GetState() <> MissionState.忽略 Then
                aki.Value.SetState(MissionState.就绪)
                aki.Value.StopThread()
                RuningMission.Remove(aki.Value)
            End If
        Next
        ChangeState()
    End Sub

    ''' <summary>
    ''' RunN is the order number passed to Schedule and grows only when a task passes every check.
    ''' For example, with three eligible tasks where the second lacks a database, the first gets 1
    ''' and the third gets 2.
    ''' </summary>
    Public Sub RunTasks()
        Dim RunN As Short = 1
        Dim TaskStarted As Boolean
        For Each aTask As KeyValuePair(Of String, AcquisitionTask) In Missions
            ' A task is considered only if it is marked to execute and is neither ignored nor
            ' already collecting, so running RunTasks again does not reschedule active tasks.
            If aTask.Value.GetExecute() AndAlso aTask.Value.GetState() <> MissionState.忽略 AndAlso aTask.Value.GetState() <> MissionState.采集中 Then
                If Not AppInfo.DataBases.ContainsKey(aTask.Value.GetUploadRules().Database) Then
                    aTask.Value.SetState(MissionState.忽略)
                    aTask.Value.StateErrInfo = "没有存储数据库"
                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & vbTab & aTask.Value.GetCaption() & "没有设置存储数据库，不允许运行此任务。")
                    Continue For
                End If
                Dim ign As New List(Of String)
                ' BodyCodeSet is read as a comma-separated list of accepted database names; for
                ' example, "a,b" allows only a or b for every database other than "小二".
                ign.AddRange(公共.BodyCodeSet.Split(","c))
                Dim CurrentSite As String = aTask.Value.GetUploadRules().Database
                ' The "小二" database skips the list check. Instead, it is refused while
                ' RunningXiaoErCode converts to a number above zero.
                If CurrentSite = "小二" Then
                    If CInt(公共.RunningXiaoErCode) > 0 Then
                        aTask.Value.SetState(MissionState.忽略)
                        aTask.Value.StateErrInfo = "有任务正在等待小二验证，不允许开始任何京东采集任务。"
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & vbTab & aTask.Value.GetCaption() & "没有设置存储数据库，不允许运行此任务。")
                        Continue For
                    End If
                Else
                    If Not ign.Contains(CurrentSite) Then
                        aTask.Value.SetState(MissionState.忽略)
                        aTask.Value.StateErrInfo = "没有存储数据库"
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & vbTab & aTask.Value.GetCaption() & "没有设置存储数据库，不允许运行此任务。")
                        Continue For
                    End If
                End If
                aTask.Value.Schedule(RunN)
                RunN += 1
                TaskStarted = True
            End If
        Next
        ' The grid is repainted even when nothing started, so tasks that were just marked 忽略 show
        ' their error icons and tooltips.
        ChangeState()
        If TaskStarted = False Then
            MessageBox.Show("任务库中没有可用任务。", "开始采集", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            UpdateTaskStatus(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Scans executable tasks in 忽略 state for the earliest acquisition time later than now,
    ''' comparing time of day only. The scan starts from DateTime.MaxValue, whose time of day is
    ''' just before midnight. For example, with times 08:00 and 14:00 and the clock at 10:00, it
    ''' settles on 14:00.
    ''' </summary>
    Public Sub ReportTime()
        Dim thisTime As DateTime = DateTime.MaxValue
        For Each amt As KeyValuePair(Of String, AcquisitionTask) In Missions
            If amt.Value.GetExecute() AndAlso amt.Value.GetState() = MissionState.忽略 Then
                For n As Integer = 0 To amt.Value.GetAcqTime().Count - 1
                    If amt.Value.GetAcqTime()(n).TimeOfDay > Now.TimeOfDay AndAlso amt.Value.GetAcqTime()(n).TimeOfDay < thisTime.TimeOfDay Then
                        thisTime = amt.Value.GetAcqTime()(n)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' When called from a worker thread, this posts itself to the UI thread with BeginInvoke and
    ''' returns at once, so the caller does not wait for the repaint.
    ''' </summary>
    Public Sub ChangeState()

        If Mform.InvokeRequired Then
            Mform.BeginInvoke(New ActionHandler(AddressOf ChangeState))
            Exit Sub
        End If
        Dim Ar As AcquisitionTask
        For n As Integer = 0 To 任务列表DataGridView.Rows.Count - 1
            Ar = 任务列表DataGridView.Rows(n).Tag
            任务列表DataGridView.Rows(n).Cells(_collector.GetProgressColumn().Name).Value = Ar.GetState().ToString()
            If Ar.GetState() = MissionState.就绪 Then
                SetCardCell(任务列表DataGridView.Rows(n), New DataGridViewTextBoxCell With {.Value = String.Empty})
            Else
                ' Choose indexes from 1 by the state's numeric value, so the MissionState order
                ' decides which of the four bitmaps appears; a value outside 1 to 4 yields
                ' Nothing. 就绪 never reaches it because it is handled just above.
                SetCardCell(任务列表DataGridView.Rows(n), New DataGridViewImageCell With {.Value = Choose(Ar.GetState(), LocalizedResources.LoadBitmap43(), LocalizedResources.LoadBitmap70(), LocalizedResources.LoadBitmap67(), LocalizedResources.LoadBitmap20())})
                If Ar.GetState() = MissionState.忽略 Then
                    任务列表DataGridView.Rows(n).Cells(_collector.GetCardColumn().Name).ToolTipText = Ar.StateErrInfo
                    任务列表DataGridView.Rows(n).Cells(_collector.GetProgressColumn().Name).ToolTipText = Ar.StateErrInfo
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A Nothing task is ignored. Otherwise, only that task's own row is repainted, using the same
    ''' rules as the whole-grid overload.
    ''' </summary>
    Public Sub ChangeState(ByVal Task As AcquisitionTask)
        If Mform.InvokeRequired Then
            Mform.BeginInvoke(New ChangeStateTaskHandler(AddressOf ChangeState), Task)
            Exit Sub
        End If
        If Task IsNot Nothing Then
            ' A row index of -1, or no grid, means the row is not in the grid, for example because
            ' it was removed (Mono keeps the index of a cleared row). Writing to it would affect
            ' nothing visible.
            If Task.GetListRow().Index = -1 OrElse Task.GetListRow().DataGridView Is Nothing Then
                Exit Sub
            End If
            Task.GetListRow().Cells(_collector.GetProgressColumn().Name).Value = Task.GetState().ToString()
            If Task.GetState() = MissionState.就绪 Then
                SetCardCell(Task.GetListRow(), New DataGridViewTextBoxCell With {.Value = String.Empty})
            Else
                SetCardCell(Task.GetListRow(), New DataGridViewImageCell With {.Value = Choose(Task.GetState(), LocalizedResources.LoadBitmap43(), LocalizedResources.LoadBitmap70(), LocalizedResources.LoadBitmap67(), LocalizedResources.LoadBitmap20())})
                If Task.GetState() = MissionState.忽略 Then
                    Task.GetListRow().Cells(_collector.GetCardColumn().Name).ToolTipText = Task.StateErrInfo
                    Task.GetListRow().Cells(_collector.GetProgressColumn().Name).ToolTipText = Task.StateErrInfo
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rows with index -1 are skipped, so tasks whose rows are not in the grid are passed over, not
    ''' written to.
    ''' </summary>
    Public Sub ChangeState(ByVal Tasks As List(Of AcquisitionTask))
        If Mform.InvokeRequired Then
            Mform.BeginInvoke(New ChangeStateListHandler(AddressOf ChangeState), Tasks)
            Exit Sub
        End If
        If Tasks IsNot Nothing Then
            For Each aki As AcquisitionTask In Tasks
                If aki.GetListRow().Index = -1 Then
                    Continue For
                End If
                aki.GetListRow().Cells(_collector.GetProgressColumn().Name).Value = aki.GetState().ToString()
                If aki.GetState() = MissionState.就绪 Then
                    SetCardCell(aki.GetListRow(), New DataGridViewTextBoxCell With {.Value = String.Empty})
                Else
                    SetCardCell(aki.GetListRow(), New DataGridViewImageCell With {.Value = Choose(aki.GetState(), LocalizedResources.LoadBitmap43(), LocalizedResources.LoadBitmap70(), LocalizedResources.LoadBitmap67(), LocalizedResources.LoadBitmap20())})
                    If aki.GetState() = MissionState.忽略 Then
                        aki.GetListRow().Cells(_collector.GetCardColumn().Name).ToolTipText = aki.StateErrInfo
                        aki.GetListRow().Cells(_collector.GetProgressColumn().Name).ToolTipText = aki.StateErrInfo
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same repaint as the list overload, applied to the dictionary's values; the keys are not
    ''' used.
    ''' </summary>
    Public Sub ChangeState(ByVal Tasks As Dictionary(Of String, AcquisitionTask))
        If Mform.InvokeRequired Then
            Mform.BeginInvoke(New ChangeStateDictHandler(AddressOf ChangeState), Tasks)
            Exit Sub
        End If
        If Tasks IsNot Nothing Then
            For Each aki As KeyValuePair(Of String, AcquisitionTask) In Tasks
                If aki.Value.GetListRow().Index = -1 Then
                    Continue For
                End If
                aki.Value.GetListRow().Cells(_collector.GetProgressColumn().Name).Value = aki.Value.GetState().ToString()
                If aki.Value.GetState() = MissionState.就绪 Then
                    SetCardCell(aki.Value.GetListRow(), New DataGridViewTextBoxCell With {.Value = String.Empty})
                Else
                    SetCardCell(aki.Value.GetListRow(), New DataGridViewImageCell With {.Value = Choose(aki.Value.GetState(), LocalizedResources.LoadBitmap43(), LocalizedResources.LoadBitmap70(), LocalizedResources.LoadBitmap67(), LocalizedResources.LoadBitmap20())})
                    If aki.Value.GetState() = MissionState.忽略 Then
                        aki.Value.GetListRow().Cells(_collector.GetCardColumn().Name).ToolTipText = aki.Value.StateErrInfo
                        aki.Value.GetListRow().Cells(_collector.GetProgressColumn().Name).ToolTipText = aki.Value.StateErrInfo
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Takes Object, which matches a parameterized thread start, and is cast back to
    ''' AcquisitionTask inside the Try, so a wrong argument type is caught and reported like any
    ''' other failure.
    ''' </summary>
    Public Sub RunTask(ByVal At As Object)

        Try
            Dim Task As AcquisitionTask = CType(At, AcquisitionTask)
            Dim Result As AcquisitionResult = Nothing

            ' The task's website selects the fetch routine. Two of the sites fetch only when their
            ' PidAcquisition or URLAcquisition is set; otherwise, and for any unlisted site,
            ' Result stays Nothing and the task finishes below.
            Select Case Task.GetWebsite()
                Case "小二"
                    Result = GetData_Guang(Task)
                Case "美丽说"
                    Result = GetData_Meilishuo(Task)
                Case "蘑菇街"
                    If Task.PidAcquisition Is Nothing = False Then
                        Result = GetData_S8(Task)
                    End If
                Case "艾淘宝"
                    If Task.URLAcquisition Is Nothing = False Then
                        Result = Getdata_All(Task)
                    End If
            End Select

            ' A non-empty result for "小二" is logged and saved through ProcessRecords, while
            ' results from every other site go through RunAcquisition. A Nothing or empty result
            ' logs a stop message and calls FinishRun.
            If Result IsNot Nothing AndAlso Result.Records.Count > 0 Then
                If Task.GetWebsite() = "小二" Then
                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & vbTab & Task.Line & "：开始将数据保存到数据库。")
                    ProcessRecords(Result)
                Else
                    RunAcquisition(Result)
                End If
            Else
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & vbTab & Task.Line & "：本页未获取到任何数据，停止任务。")
                Task.FinishRun()

            End If
        Catch ex As ThreadAbortException
            ' Stopped by StopRunTasks: the task stays 就绪 and no queued task is started.
        Catch ex As Exception
            ' Only the message text is reported. The run still ends, so the queue moves on.
            ForwardMessage("任务开始时异常：" & ex.Message)
            ' FinishRun is called only when the argument really is a task, because a failed cast
            ' at the top leaves no task to finish.
            If TypeOf At Is AcquisitionTask Then CType(At, AcquisitionTask).FinishRun()

        End Try


    End Sub

End Module

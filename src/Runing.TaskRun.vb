' Takes a batch of acquired records, rewrites or drops their links, enriches them, uploads them
' and ends the task's run, while keeping the start button in step with task states. ProcessRecords
' resolves each record's link and takes an id from the s.click.taobao.com path. It removes records
' that could not be resolved, then calls RunAcquisition on the same thread. RunAcquisition picks a
' branch by which acquisitions the task has, uploads by the upload rule's CMS type, calls
' SaveResult, and ends with Task.FinishRun on the normal path and on ordinary errors. Log lines
' reach the form through ReportLine via BeginInvoke, which does not wait, or through ReportLineAt
' via Invoke, whose returned integer the next call for the same counter passes back, starting from
' -1.
Imports System.Text.RegularExpressions
Partial Public Module Runing
    Private _missionChangeHandlers As MissionChangedHandler

    Private Sub UpdateTaskStatus(e As AcquisitionTask)
        ' When called off the form's thread, the method re-posts itself with BeginInvoke and
        ' returns at once, so the event and all control updates run on the UI thread.
        If Mform.InvokeRequired Then
            Mform.BeginInvoke(New ChangeStateTaskHandler(AddressOf UpdateTaskStatus), e)
        Else
            ' The event fires before the scan, so handlers see the changed task even when other
            ' tasks are still active.
            RaiseEvent MissionChange(False, e)
            Dim anyActive As Boolean = False
            For Each kv As KeyValuePair(Of String, AcquisitionTask) In Missions
                ' Collecting, queued and scheduled count as active. Any other state lets the
                ' button go back to "开始采集", the text OnStartClick reads as idle, or to
                ' "等待开始" while the schedule's timer is armed.
                If kv.Value.GetState() = MissionState.采集中 OrElse kv.Value.GetState() = MissionState.排队中 OrElse kv.Value.GetState() = MissionState.定时执行 Then
                    anyActive = True
                    Exit For
                End If
            Next
            If anyActive = False Then
                开始采集Button.Text = If(_collector.GetTimer().Enabled, "等待开始", "开始采集")
                开始采集Button.Image = LocalizedResources.LoadBitmap29()
                ' The menu item is reset only in the same no-active-task case as the button.
                Mform.StartCheckToolStripMenuItem.Text = "开始检测"

            End If

        End If

    End Sub
    ''' <summary>
    ''' Records that must be dropped go to a side list and are removed after the loop. The For bound
    ''' is read once, so removing inside the loop would run the index past the end.
    ''' </summary>
    Private Sub ProcessRecords(e As AcquisitionResult)
        Try
            ' zk numbers the discard messages. zl and k are separate ReportLineAt handles for
            ' discard lines and progress lines.
            Dim zk As Integer
            Dim taobaoke As New List(Of AcquisitionResult.Record)
            Dim k, zl As Integer
            k = -1
            zl = -1
            ' A record with an empty link is skipped but not discarded, so it stays in Records
            ' with its link and id unchanged.
            For ik As Integer = 0 To e.Records.Count - 1
                If e.Records(ik).GetLink().Length = 0 Then
                    Continue For
                End If

                ' The count shown is the number of records left, including this one: with 10
                ' records, ik=0 reports 10 and ik=9 reports 1.
                k = Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "——" & e.Task.Line & "记录NO." & (e.Records.Count - ik) & "条记录没", k)
                Dim stk As String = e.Records(ik).GetLink()
                If stk.Contains("http://") Then
                    Dim n As String = ResolveRedirectUrl(e.Records(ik).GetLink())
                    If n.Length > 0 Then
                        stk = n
                        e.Records(ik).SetLink(stk.Split("&"c)(0))
                        e.Records(ik).SetId(Regex.Match(stk, "s\.click\.taobao\.com\/(?<str>\w+)").Groups(1).Value)
                        ' Together with the 200 ms pause at the end of the loop, a resolved record
                        ' costs at least 500 ms of sleeping.
                        Threading.Thread.Sleep(300)
                    Else
                        If e.Task.GetOnlyShopping() Then
                            taobaoke.Add(e.Records(ik))
                            zk += 1
                            zl = Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "——" & e.Task.Line & ",第" & zk & "条不是淘客链接，丢弃~", zl)
                        End If
                    End If
                ElseIf stk.Contains("s.click.taobao.com") Then

                    ' A direct s.click.taobao.com link needs no network call: the id comes
                    ' straight from its path.
                    e.Records(ik).SetId(Regex.Match(e.Records(ik).GetLink(), "s\.click\.taobao\.com\/(?<str>\w+)").Groups(1).Value)
                ElseIf stk.Contains("union.taobao.com") Then
                    Dim asp As String = ResolveRedirectUrl(stk)
                    If asp IsNot Nothing AndAlso asp.Length > 0 Then
                        e.Records(ik).SetLink(asp)
                        e.Records(ik).SetId(Regex.Match(asp, "s\.click\.taobao\.com\/(?<str>\w+)").Groups(1).Value)
                    Else
                        taobaoke.Add(e.Records(ik))
                        zk += 1
                        zl = Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "——" & e.Task.Line & ",第" & zk & "条不是淘客链接，丢弃~", zl)
                    End If

                Else
                    ' Links of any other kind are dropped only for shopping-only tasks.
                    If e.Task.GetOnlyShopping() Then
                        taobaoke.Add(e.Records(ik))
                        zk += 1
                        zl = Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "——" & e.Task.Line & ",第" & zk & "条不是淘客链接，丢弃~", zl)
                    End If
                End If
                Threading.Thread.Sleep(200)
            Next
            For asx As Integer = 0 To taobaoke.Count - 1
                ' List.Remove removes the first element equal to each collected record.
                e.Records.Remove(taobaoke(asx))
            Next
            System.Diagnostics.Process.GetCurrentProcess().MinWorkingSet = New IntPtr(5)
            ' This runs even when every record was dropped; RunAcquisition then sees an empty list
            ' and only logs and finishes.
            RunAcquisition(e)
        Catch ex As Threading.ThreadAbortException
        Catch ex As Exception
            ' After an ordinary error the run ends here, and RunAcquisition is not called.
            ForwardMessage("组合淘客链接出错：" & ex.Message)
            e.Task.FinishRun()
        End Try
    End Sub

    ''' <summary>
    ''' sublog records the last stage reached and is appended to the failure message. 14 to 18 are
    ''' steps in the per-record loop, 11 is before download and upload, 12 before SaveResult and 13
    ''' after it.
    ''' </summary>
    Private Sub RunAcquisition(e As Object)
        Dim sublog As Integer = 0

        Try
            Dim poesjk As AcquisitionResult = e
            Dim pss As List(Of AcquisitionResult.Record) = poesjk.Records

            ' An empty batch skips the node check, upload and SaveResult, but still logs
            ' completion and calls FinishRun.
            If pss.Count = 0 Then
            Else
                ' The site interface is built once from the upload rule's database and kept on the
                ' task, so later runs reuse it.
                If poesjk.Task.WebInterface Is Nothing Then poesjk.Task.WebInterface = New 公共.Website(poesjk.UploadRule.Database, "")
                ' With no usable node, all records are cleared and the run ends without SaveResult.
                If poesjk.Task.WebInterface.IsAvailable = False Then
                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "一个可用的ＤＺ结点都没有")
                    poesjk.Records.Clear()
                    poesjk.ErrRecords.Clear()
                    poesjk.Task.FinishRun()
                    Exit Sub
                End If

                ' With no API, shop or PID acquisition set, links are generated from the rule's
                ' Pid. If only ApiShopAcquisition is set, neither branch runs and the records go
                ' straight to SaveResult.
                If poesjk.Task.ApiAcquisition Is Nothing AndAlso poesjk.Task.ApiShopAcquisition Is Nothing AndAlso poesjk.Task.PidAcquisition Is Nothing Then

                    ' Without a Pid, this branch uploads nothing, yet SaveResult and FinishRun
                    ' still run.
                    If Not poesjk.UploadRule.Pid Is Nothing Then
                        S8GetTaokeLink(poesjk)
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "生成淘客链接完成")
                        ' Pictures are downloaded before upload and only when a picture location
                        ' is set.
                        If poesjk.Task.GetPicLocation().Length > 0 Then
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "开始下载图片...........")
                            DownLoadFile(poesjk)
                        End If
                        sublog = 11
                        ' When AcquisitionUp is False, nothing is uploaded but results are still
                        ' saved.
                        If AcquisitionUp Then
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "开始上传........")
                            ' A SystemType not listed uploads nothing. Only DZ also draws
                            ' thumbnails, after its upload.
                            Select Case poesjk.UploadRule.SystemType
                                Case 公共.Website.CMSTYPE.帝国
                                    Dede_UpLoadData(poesjk)

                                Case 公共.Website.CMSTYPE.DZ
                                    Dz_UpLoadData(poesjk)
                                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "开始描绘缩略图.........")
                                    DownloadDiscuzThumbnails(poesjk)
                                Case 公共.Website.CMSTYPE.PHPCMS
                                    PhpCMS_UpLoadData(poesjk)
                                Case 公共.Website.CMSTYPE.wordpress    '上传到wordpress
                                    Wp_UpLoadData(poesjk)
                            End Select
                        End If
                    End If
                ElseIf Not poesjk.Task.ApiAcquisition Is Nothing OrElse Not poesjk.Task.PidAcquisition Is Nothing Then

                    Dim i As Integer = -1
                    For iy As Integer = 0 To pss.Count - 1
                        ' Each WithOutChars entry is removed from the title in list order.
                        For iyc As Integer = 0 To WithOutChars.Count - 1
                            pss(iy).SetTitle(pss(iy).GetTitle().Replace(WithOutChars(iyc), String.Empty))
                        Next
                        sublog = 14
                        sublog = 15
                        If pss(iy).GetResult().UploadRule.TagName.Length > 0 Then
                            Try
                                ' Tags are picked only when the rule names a real category. Any
                                ' error is swallowed, so the record keeps its previous tag.
                                If pss(iy).GetResult().UploadRule.TagName <> "选择类别" Then
                                    pss(iy).SetTag(PickTagsForRecord(pss(iy)))
                                End If

                            Catch ex As Exception
                            End Try

                        End If
                        sublog = 16
                        If pss(iy).GetResult().UploadRule.PseTitle Then
                            Randomize()

                            Try
                                ' The title is segmented, each segment found in SynonymsLib is
                                ' replaced, and the pieces are joined without separators. For
                                ' example, ["A","B","C"] with B listed becomes "A" + synonym +
                                ' "C". An exception before SetTitle leaves the title unchanged.
                                Dim ss() As String = AppInfo.Segment(pss(iy).GetTitle())
                                If Not ss Is Nothing Then
                                    For yu As Integer = 0 To UBound(ss)
                                        If AppInfo.SynonymsLib.ContainsKey(ss(yu)) Then
                                            ss(yu) = AppInfo.SynonymsLib(ss(yu)).GetSynonym()
                                        End If
                                    Next
                                    pss(iy).SetTitle(Join(ss, String.Empty))

                                End If


                            Catch ex As Exception
                            End Try
                        End If
                        sublog = 17
                        If pss(iy).GetResult().UploadRule.PseBody Then
                            Randomize()

                            Try
                                ' The same synonym rewrite runs on the synopsis, controlled by
                                ' PseBody instead of PseTitle.
                                Dim ss() As String = AppInfo.Segment(pss(iy).GetSynopsis())
                                If Not ss Is Nothing Then
                                    For yu As Integer = 0 To UBound(ss)
                                        If AppInfo.SynonymsLib.ContainsKey(ss(yu)) Then
                                            ss(yu) = AppInfo.SynonymsLib(ss(yu)).GetSynonym()
                                        End If
                                    Next
                                    pss(iy).SetSynopsis(Join(ss, String.Empty))

                                End If


                            Catch ex As Exception
                            End Try
                        End If
                        sublog = 18

                        ' Item details are fetched for every record in this branch, whether or not
                        ' it has an id.
                        GetItemInfo(poesjk.Task.WebInterface, pss(iy).GetLink(), pss(iy))
                        ' Rates are fetched only when rate pages are configured and the record has
                        ' an id. A record whose id regex failed gets progress output instead.
                        If poesjk.Task.GetRatePage() > 0 AndAlso pss(iy).GetId().Length > 0 Then
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "正在采集" & pss(iy).GetId() & "的评论.....")

                            GetRates(pss(iy))
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "采集到评论" & pss(iy).Rates.Count & "条，剩下" & (pss.Count - iy) & "条记录没")
                        Else
                            i = Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "——" & e.Task.Line & "记录NO." & (pss.Count - iy) & "条记录没", i)
                        End If


                    Next

                    ' Download and upload run the same way as in the Pid branch, but here no Pid
                    ' is required.
                    If poesjk.Task.GetPicLocation().Length > 0 Then
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "开始下载图片...........")
                        DownLoadFile(poesjk)
                    End If
                    sublog = 11
                    If AcquisitionUp Then
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "开始上传........")
                        Select Case poesjk.UploadRule.SystemType
                            Case 公共.Website.CMSTYPE.帝国
                                Dede_UpLoadData(poesjk)

                            Case 公共.Website.CMSTYPE.DZ
                                Dz_UpLoadData(poesjk)
                                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "开始描绘缩略图.........")
                                DownloadDiscuzThumbnails(poesjk)
                            Case 公共.Website.CMSTYPE.PHPCMS

                                PhpCMS_UpLoadData(poesjk)
                            Case 公共.Website.CMSTYPE.wordpress    '上传到wordpress
                                Wp_UpLoadData(poesjk)
                        End Select
                    End If
                End If
                sublog = 12
                ' Results are saved after upload in both branches, and also when upload was
                ' skipped.
                poesjk.SaveResult(poesjk.Task)
            End If

            sublog = 13
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & poesjk.Task.Line & "上传完毕,进入下一轮的采集~ _(:з」∠)_~~")
            poesjk.Task.FinishRun()
        Catch ex As Threading.ThreadAbortException
            ' A run ended by StopRunTasks does not go through FinishRun.
        Catch ex As Exception
            ' On failure the run still ends, so the queue moves on.
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——上传记录出错~！请重试~ _(:з」∠)_~~")

            ForwardMessage("上上传失败原因：" & ex.Message & "——>" & sublog)
            ' The record list is cast again from e because poesjk is scoped inside the Try.
            CType(e, AcquisitionResult).Task.FinishRun()

        End Try
    End Sub

End Module

' Validates the collector form's inputs and turns them into an acquisition task stored in the
' shared Missions dictionary under its caption. AddMission reads every control through _collector
' and builds an UpRules object whose fields depend on the site type web.aki. It then fills an
' AcquisitionTask according to the mode selected in 采集网站ComboBox. A caption already in Missions
' replaces that task, otherwise the task is added; either way its configuration is saved and
' AddMissionList is queued on Mform's thread. The integer sd records progress, so an exception's
' message names the stage where it arose.
Option Strict Off
Option Explicit On
Imports System.Text
Imports System.Management

Partial Public Module Runing

    ''' <summary>
    ''' Event-handler signature; neither parameter is read. Every validation failure shows a message
    ''' and returns before Missions is touched, so a rejected add leaves existing tasks unchanged.
    ''' </summary>
    Private Sub AddMission(ByVal e As Object, ByVal [as] As EventArgs)
        ' A non-null Tag on the export split button sends the click to ApplyEditedMission instead
        ' of building a new task.
        If _collector.GetExportSplitButton().Tag IsNot Nothing Then
            Call ApplyEditedMission()
            Return
        End If

        ' sd is overwritten at each stage and appended to the error message in the Catch, so a
        ' failure report shows the last stage reached.
        Dim sd As Integer = 0
        Try
            sd = 100
            ' When 版本号 converts to 0 and three or more tasks already exist, the add is refused.
            ' Answering Yes opens a web page in the default browser, and either answer returns.
            If CInt(公共.版本号) = 0 AndAlso Missions IsNot Nothing AndAlso Missions.Count >= 3 Then
                If MessageBox.Show("对不起，亲，您使用的是非正式版本，
同一时刻只可同时运行3个任务，
请升级到正式版吧，嘻嘻！
确定升级到高级版吗？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    System.Diagnostics.Process.Start("http://www.nortato.cn/selvino.html")
                End If
                Return
            End If
            sd = 101
            If _collector.GetChapterTree().SelectedNode Is Nothing Then
                MessageBox.Show("请在左边选择要要采集的网站！", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            sd = 102
            ' With Option Strict Off, SelectedItem is compared to the string late-bound. The
            ' "采集地址" mode needs at least one address in the keyword list box, and every other mode
            ' needs source text in the filter box.
            If _collector.采集网站ComboBox.SelectedItem = "采集地址" AndAlso _collector.GetKeywordListBox().Items.Count = 0 Then
                MessageBox.Show("您还没有指定要添加的采集网址！", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            If _collector.采集网站ComboBox.SelectedItem <> "采集地址" Then
                If _collector.GetFilterTextBox().Text.Trim.Length = 0 Then
                    MessageBox.Show("还没有指定采集地址的源码！", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If
            sd = 104
            If _collector.GetConfigTextBox().Text.Trim.Length = 0 Then
                MessageBox.Show("您尚未输入采集类型标识", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                _collector.GetConfigTextBox().Focus()
                Return
            End If
            ' A duplicate caption only asks for confirmation. Yes continues, and the existing task
            ' is replaced further down; No refocuses the caption box and aborts.
            If Missions IsNot Nothing AndAlso Missions.ContainsKey(_collector.GetConfigTextBox().Text.Trim) Then
                If MessageBox.Show("您确定标识为“" & _collector.GetConfigTextBox().Text.Trim & "”的任务已经存在，再次点击开始采集将覆盖已经存在的任务，确定再次点击开始采集？", "温馨提示", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                    _collector.GetConfigTextBox().Focus()
                    Return
                End If
            End If

            sd = 1
            Dim site As String = _collector.GetChapterTree().SelectedNode.Text
            ' The site is identified by the text of the selected tree node, and a site whose rule
            ' reports no implementation stops the add.
            Dim web As New 公共.Website(site, String.Empty, Nothing)
            If Not web.HasImplement Then
                MessageBox.Show(site & "　该网站规则还没有实现采集！", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            Dim purQuery As String = String.Empty
            sd = 6
            Dim url As String = _collector.GetKeywordTextBox().Tag
            Dim urlname As String = _collector.GetKeywordTextBox().Text
            sd = 7
            Dim rule As UpRules = New UpRules("")
            ' The tag value "new" marks that no rule was chosen; that case goes to the Else
            ' branch, which reports it and returns.
            If url <> "new" Then
                sd = 9
                With rule
                    .Database(_collector.GetChapterTree().SelectedNode.Text)
                    .SystemType(web.aki)
                    ' Width from RetryUpDown takes priority over height from DelayUpDown. For
                    ' example, a value of 200 gives the key "w200" with Point(200, 0). A key is
                    ' registered in AppInfo.ThumbnailCases and saved only the first time; if both
                    ' values are 0, the name stays empty.
                    If _collector.GetFifthSource().GetCheckState() = TristateCheckBox.BoxState.Checked Then
                        Dim thufile As String = String.Empty
                        If _collector.GetRetryUpDown().Value > 0 Then
                            thufile = "w" & _collector.GetRetryUpDown().Value
                            If Not Runing.AppInfo.ThumbnailCases.ContainsKey(thufile) Then
                                Runing.AppInfo.ThumbnailCases.Add(thufile, New ApplicationData.ThumbnailCase(thufile, New Point(_collector.GetRetryUpDown().Value, 0)))
                                AppInfo.Save()
                            End If
                        ElseIf _collector.GetDelayUpDown().Value > 0 Then
                            thufile = "h" & _collector.GetDelayUpDown().Value
                            If Not Runing.AppInfo.ThumbnailCases.ContainsKey(thufile) Then
                                Runing.AppInfo.ThumbnailCases.Add(thufile, New ApplicationData.ThumbnailCase(thufile, New Point(0, _collector.GetDelayUpDown().Value)))
                                AppInfo.Save()
                            End If
                        End If
                        .LitPicName(thufile)
                    Else
                        .LitPicName(String.Empty)
                    End If
                    .WaterMarkName(String.Empty)
                    sd = 10
                    ' PseBody and PseTitle both come from the same checkbox. CBool turns the
                    ' BoxState enum into a Boolean, so any nonzero state counts as True.
                    .PseBody(CBool(_collector.GetSecondarySource().GetCheckState()))
                    .PseTitle(CBool(_collector.GetSecondarySource().GetCheckState()))
                    .PseudoStaticImageLink(CBool(_collector.GetQuaternarySource().GetCheckState()))
                    .KeyLinkName(String.Empty)
                    ' IIf evaluates both branches, so the string lookup runs even when the
                    ' tertiary box is unchecked.
                    .TagName(IIf(CBool(_collector.GetTertiarySource().GetCheckState()), StringTable.GetString(-1793859497), String.Empty))
                    .BodyName(StringTable.GetString(-1793914819))
                    ' This stores the range as "min-max". For example, 10 and 500 give "10-500".
                    ' Click uses the same format.
                    .LikeNum(_collector.喜欢数下限NumericUpDown.Value & "-" & _collector.喜欢数上限NumericUpDown.Value)
                    .Source(String.Empty)
                    .Click(_collector.点击数下限NumericUpDown.Value & "-" & _collector.点击数上限NumericUpDown.Value)
                    sd = 11
                    .Arcrank("0")
                    .Typeid(url)
                    .TypeName(urlname)
                    .Typeid2("new")
                    .TypeName2(String.Empty)
                    .AppKey(String.Empty)
                    .AppSecret(String.Empty)
                    .Pid(String.Empty)
                    .UpToFtp(False)
                    ' Site type selects extra rule fields. Types 1 and 3 read rows from the site's
                    ' pur table through DbOperation and abort with a message when that returns
                    ' Nothing.
                    Select Case web.aki
                        Case 1
                            purQuery = "FROM_" & web.DbOperation() & "_pur WHERE ptype='哇嘎2.0'"
                            Dim Str1Ds As DataTable = web.DbOperation(purQuery, String.Empty, False)
                            If Str1Ds Is Nothing Then
                                MessageBox.Show("pur 表不存在，请联系我们，谢谢！", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            ' If no row matches the pname filter, indexing (0) throws, and the
                            ' outer Catch reports the failure with the current sd.
                            .MediasDir(Str1Ds.Select("pname='起始符'")(0)("tag") & "seed=")
                            .AddonSavetype(Str1Ds.Select("pname='终止符'")(0)("tag"))
                            purQuery = "FROM_" & web.DbOperation() & "_pur WHERE ptype='获取站点'"
                            Str1Ds = web.DbOperation(purQuery, String.Empty, False)
                            If Str1Ds Is Nothing Then
                                MessageBox.Show("pur 表不存在，请联系我们，谢谢！", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            ' The 起始符 and 终止符 columns of the first 获取站点 row become the channel
                            ' type id and the add table.
                            .ChannelTypeid(Str1Ds.Rows(0)("起始符"))
                            .AddTable(Str1Ds.Rows(0)("终止符"))
                        Case 2
                        Case 3
                            purQuery = "FROM_" & web.DbOperation() & "_pur WHERE ptype='网站搜集优酷网'"
                            Dim Str1Ds As DataTable = web.DbOperation(purQuery, String.Empty, False)
                            If Str1Ds Is Nothing Then
                                MessageBox.Show("pur 表不存在，请联系我们，谢谢！", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return
                            End If
                            .MediasDir(Str1Ds.Rows(0)(0))
                            ' The media prefix is made to end in "=" and then a double quote is
                            ' added. For example, "id" becomes "id=" and then "id=\"", and "id="
                            ' gains only the quote.
                            If Not .MediasDir.Substring(.MediasDir.Length - 1, 1) = "=" Then
                                .MediasDir(.MediasDir & "=")
                            End If
                            .MediasDir(.MediasDir & """")
                            .AddonSavetype("""")
                            ' A "(未设置)" thumbnail case of width 203 is registered once and saved,
                            ' and it overrides any thumbnail name set earlier for this rule.
                            If Not AppInfo.ThumbnailCases.ContainsKey("(未设置)") Then
                                Runing.AppInfo.ThumbnailCases.Add("(未设置)", New ApplicationData.ThumbnailCase("(未设置)", New Point(203, 0)))
                                AppInfo.Save()
                            End If
                            .LitPicName("(未设置)")
                        Case 4
                            .MediasDir("tag=")
                            .AddonSavetype("type=")
                        Case 5
                            .MediasDir("http://www.wangzhi.tv/")
                            .AddonSavetype("type=")
                        Case 6
                    End Select
                End With
            Else
                MessageBox.Show("没有选择有效的规则," & vbCrLf & "无法完成任务!", "温馨提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            sd = 14
            ' Missions is created on first use, which is what makes the ContainsKey lookup before
            ' the replacement below possible.
            If Runing.Missions Is Nothing Then
                Runing.Missions = New Dictionary(Of String, AcquisitionTask)
            End If
            Dim mi As New AcquisitionTask
            With mi
                .WebInterface = web
                sd = 15
                ' The combo box selects one of three modes: name collection, an explicit address
                ' list, or keyword collection on the chosen site.
                If _collector.采集网站ComboBox.SelectedItem = "名称采集" Then
                    .SetWebsite("名称采集")
                    .PidAcquisition = New Dictionary(Of String, String)
                    If CInt(公共.版本号) = 0 Then
                        ' When 版本号 converts to 0, the page range is capped at Point(1, 1).
                        ' Otherwise it runs from 1 to the end-page value, and the 页码 entry mirrors
                        ' the end page, converted to string under Option Strict Off.
                        .SetPage(New Point(1, 1))
                        .PidAcquisition.Add("页码", 1)
                    Else
                        .PidAcquisition.Add("页码", _collector.结束页码NumericUpDown.Value)
                        .SetPage(New Point(1, _collector.结束页码NumericUpDown.Value))
                    End If
                    .SetPriceRange(PointF.Empty)
                    .SetCaseName(_collector.GetFilterTextBox().Text)
                    .SetUrl(_collector.GetFilterTextBox().Tag)
                ElseIf _collector.采集网站ComboBox.SelectedItem = "采集地址" Then
                    .SetWebsite("采集地址")
                    .URLAcquisition = New List(Of String)
                    ' The list box items are copied into a String array, so they must be strings.
                    ' The page range equals the address count, so five addresses give Point(1, 5).
                    Dim ns As String() = New String(_collector.GetKeywordListBox().Items.Count - 1) {}
                    Call _collector.GetKeywordListBox().Items.CopyTo(ns, 0)
                    .URLAcquisition.AddRange(ns)
                    .SetCaseName("采集地址")
                    .SetUrl(String.Empty)
                    .SetPage(New Point(1, _collector.GetKeywordListBox().Items.Count))
                Else
                    sd = 16
                    .SetKeyword(_collector.GetUrlTextBox().Text)
                    .SetOnlyShopping(True)
                    .SetOnlyInfomation(False)
                    If CInt(公共.版本号) = 0 Then
                        .SetPage(New Point(1, 1))
                    Else
                        .SetPage(New Point(1, _collector.结束页码NumericUpDown.Value))
                    End If
                    .SetPriceRange(PointF.Empty)
                    .SetWebsite(_collector.采集网站ComboBox.SelectedItem)
                    .SetAcqShop(False)
                    .SetCaseName(_collector.GetFilterTextBox().Text)
                    .SetUrl(_collector.GetFilterTextBox().Tag)
                End If
                .SetRatePage(CInt(_collector.GetPageSizeUpDown().Value))
                .SetCaption(_collector.GetConfigTextBox().Text.Trim)
                sd = 17
                .SetDataLocation(Application.StartupPath & StringTable.GetString(-1793914059))
                .SetExecute(True)
                ' Images get a folder under the startup path only when the primary source box is
                ' checked; otherwise the location is empty.
                .SetPicLocation(IIf(CBool(_collector.GetPrimarySource().GetCheckState()), Application.StartupPath & StringTable.GetString(-1793859014), String.Empty))
                .SetUploadRules(rule)
                .SetRateRnd(True)
            End With

            sd = 18
            ''创建启动任务
            sd = 19
            ' The new task replaces the old one under the same caption and carries over its
            ' completed result ids; the old task's timer is disposed.
            If Missions.ContainsKey(mi.GetCaption()) Then
                mi.SetCompleteResultId(Missions(mi.GetCaption()).GetCompleteResultId())
                Missions(mi.GetCaption()).GetTimeRun().Dispose()
                Missions(mi.GetCaption()) = mi
                ' SaveConfig runs in both branches, after the dictionary already holds the new
                ' task.
                mi.SaveConfig()
                MessageBox.Show("任务修改成功,重新开始运行！")
            Else
                sd = 20
                Missions.Add(mi.GetCaption(), mi)
                sd = 21
                mi.SaveConfig()
                MessageBox.Show("任务添加成功,正在运行！")
            End If
            ' BeginInvoke queues AddMissionList on Mform's UI thread and returns at once, so the
            ' message below can be sent before the list refreshes.
            Mform.BeginInvoke(New ActionHandler(AddressOf AddMissionList))
            sd = 22
            ForwardMessage("准备开始执行采集任务" & mi.GetCaseName())
        Catch ex As Exception
            ' The error text joins two looked-up strings with the exception message and the last
            ' sd value.
            ForwardMessage(StringTable.GetString(-1793908237) & ex.Message & StringTable.GetString(-1793858050) & sd)
        End Try
    End Sub

End Module

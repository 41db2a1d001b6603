' Keeps the Missions dictionary of collection tasks and shows it in the form's tree and grid.
' Tasks are loaded from XML files in the Task folder and grouped by upload database into tree
' nodes. Selecting a node lists its tasks one row per task, and each row and its task are linked
' both ways. Edits named in EditValue are applied to the tasks in EditChooseMissions and saved,
' and a renamed task is re-keyed in Missions. Deleting a task disposes it, removes its files and
' drops its key, and AddMissionList rebuilds the views after each load, edit or delete.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Data.OleDb
Imports System.Reflection

Imports System.Web
Imports System.Management
Imports System.Diagnostics.Process

Imports System.Data.Sql
Imports System.Threading.Thread
Imports Microsoft.VisualBasic.CompilerServices
Partial Public Module Runing


    ''' <summary>
    ''' Applies only the settings named in EditValue, each one a field label, to every task in
    ''' EditChooseMissions, reading the new values from the form's controls. Labels that match no
    ''' Case are ignored. A rename is allowed only when exactly one task is chosen. It is checked
    ''' before anything changes, so both early exits leave every task untouched.
    ''' </summary>
    Private Sub ApplyEditedMission()
        If EditValue.Count > 0 Then
            Dim tmp As AcquisitionTask = Nothing
            Dim tmpkey As String = Nothing, tmpkey2 As String = Nothing

            ' tmp stays Nothing unless the single chosen task's caption differs from the config
            ' text box. While it is Nothing, the re-keying block after the save loop is skipped.
            If EditChooseMissions.Count = 1 Then
                Dim newCaption As String = _collector.GetConfigTextBox().Text.Trim()
                If EditChooseMissions(0).GetCaption() <> newCaption Then
                    If Missions.ContainsKey(newCaption) Then
                        ' Answering No puts the focus back in the name box so another name can be
                        ' typed. Yes goes on to replace the existing task.
                        If MessageBox.Show("已存在任务名为 " & _collector.GetConfigTextBox().Text.Trim & " 的任务，是否替换此任务？", "任务名重复", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
                            _collector.GetConfigTextBox().Focus()
                            Exit Sub
                        Else
                            Dim nTask As AcquisitionTask = Missions(newCaption)
                            ' The task with the clashing name is replaced, so it must not be
                            ' collecting. A running task cancels the whole edit.
                            If nTask.GetState() = MissionState.采集中 Then
                                MessageBox.Show("不能采集进行中的任务，任务名： " & nTask.GetCaption() & " 。", "不可操作的状态", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                        End If
                    End If
                    tmpkey = EditChooseMissions(0).GetCaption()
                    tmpkey2 = newCaption
                    tmp = EditChooseMissions(0)
                    ' The caption changes before the settings loop so that SaveConfig below writes
                    ' the file under the new name. tmpkey and tmpkey2 keep the old and new keys
                    ' for re-keying.
                    tmp.SetCaption(tmpkey2)
                End If

            End If

            ' Every chosen task gets the same values, applied in EditValue order. That order
            ' matters where two labels write the same fields, as "仓库名称" and "采集任务" both do for the
            ' other-site case.
            For Each ob As AcquisitionTask In EditChooseMissions
                For A As Integer = 0 To EditValue.Count - 1
                    Select Case EditValue(A)

                        Case "仓库名称"
                            ' For the other-site choice, the keyword list box items become the
                            ' task's URL list, copied through an array of Count - 1 upper bound.
                            ' With no items the array is empty and the task gets an empty list.
                            ' For any other site, the filter box gives the case name as its Text
                            ' and the URL as its Tag.
                            If _collector.采集网站ComboBox.SelectedItem = "其他网址" Then
                                ob.SetWebsite("其他网址")
                                ob.URLAcquisition = New List(Of String)
                                Dim ss(_collector.GetKeywordListBox().Items.Count - 1) As String
                                _collector.GetKeywordListBox().Items.CopyTo(ss, 0)
                                ob.URLAcquisition.AddRange(ss)
                                ob.SetCaseName("其他网址")
                                ob.SetUrl(String.Empty)
                            Else
                                ob.SetWebsite(_collector.采集网站ComboBox.SelectedItem)
                                ob.SetCaseName(_collector.GetFilterTextBox().Text)
                                ob.SetUrl(_collector.GetFilterTextBox().Tag)
                            End If

                        Case "目标数据库"
                            ob.GetUploadRules().Database(_collector.GetChapterTree().SelectedNode.Text)
                            ob.GetUploadRules().Typeid(_collector.GetKeywordTextBox().Tag)
                            ob.GetUploadRules().TypeName(_collector.GetKeywordTextBox().Text)

                        Case "结束页码"
                            ' With VersionLevel 0 the page range is fixed to (1, 1) whatever the
                            ' end page box says. X holds the start page and Y the end page, which
                            ' the grid displays.
                            If CInt(公共.VersionLevel) = 0 Then
                                ob.SetPage(New Point(1, 1))
                            Else
                                ob.SetPage(New Point(1, Convert.ToInt32(_collector.结束页码NumericUpDown.Value)))
                            End If

                        Case "StartingURL"
                            ob.SetKeyword(_collector.GetUrlTextBox().Text)

                        Case StringTable.GetString(-1793858268)
                            ' The picture location is the 采集\页面 folder under the startup path when
                            ' the primary box is checked, and empty otherwise.
                            ob.SetPicLocation(IIf(_collector.GetPrimarySource().GetCheckState(), Application.StartupPath + "\采集\页面", String.Empty))

                        Case StringTable.GetString(-1793858298)

                            ob.GetUploadRules().TagName(IIf(_collector.GetTertiarySource().GetCheckState(), "下载图片", String.Empty))

                        Case StringTable.GetString(-1793858251)
                            ob.GetUploadRules().PseBody(_collector.GetSecondarySource().GetCheckState())
                            ob.GetUploadRules().PseTitle(_collector.GetSecondarySource().GetCheckState())
                        Case StringTable.GetString(-1793858283)


                            ob.GetUploadRules().PseudoStaticImageLink(_collector.GetQuaternarySource().GetCheckState())

                        Case "AutoIncrement"
                            ob.SetRatePage(Convert.ToInt32(_collector.GetPageSizeUpDown().Value))
                        Case StringTable.GetString(-1793858311)
                            ' Only a fully checked fifth box sets a thumbnail case, and width wins
                            ' over length. With the retry box at 200 the name is "宽度200" with size
                            ' Point(200, 0). With it at 0 and the delay box at 150 it is "长度150"
                            ' with Point(0, 150). A new name is added and AppInfo saved, an
                            ' existing one is reused, and with both boxes at 0 the name stays
                            ' empty.
                            If _collector.GetFifthSource().GetCheckState() = TristateCheckBox.BoxState.Checked Then
                                Dim name As String = String.Empty
                                If _collector.GetRetryUpDown().Value > 0 Then
                                    name = "宽度" & _collector.GetRetryUpDown().Value
                                    If Not AppInfo.ThumbnailCases.ContainsKey(name) Then
                                        AppInfo.ThumbnailCases.Add(name, New ApplicationData.ThumbnailCase(name, New Point(Convert.ToInt32(_collector.GetRetryUpDown().Value), 0)))
                                        AppInfo.Save()
                                    End If
                                ElseIf _collector.GetDelayUpDown().Value > 0 Then
                                    name = "长度" & _collector.GetDelayUpDown().Value
                                    If Not AppInfo.ThumbnailCases.ContainsKey(name) Then
                                        AppInfo.ThumbnailCases.Add(name, New ApplicationData.ThumbnailCase(name, New Point(0, Convert.ToInt32(_collector.GetDelayUpDown().Value))))
                                        AppInfo.Save()
                                    End If
                                End If
                                ob.GetUploadRules().LitPicName(name)
                            Else
                                ob.GetUploadRules().LitPicName(String.Empty)
                            End If

                        Case "采集任务"

                            ' This is the same other-site URL copy as under "仓库名称". With any other
                            ' site selected, this label leaves the task unchanged.
                            If _collector.采集网站ComboBox.SelectedItem = "其他网址" Then
                                ob.SetWebsite("其他网址")
                                ob.URLAcquisition = New List(Of String)
                                Dim ss(_collector.GetKeywordListBox().Items.Count - 1) As String
                                _collector.GetKeywordListBox().Items.CopyTo(ss, 0)
                                ob.URLAcquisition.AddRange(ss)
                                ob.SetCaseName("其他网址")
                                ob.SetUrl(String.Empty)
                            End If

                        Case StringTable.GetString(-1793858343)
                            ' Stored as the text "min-max", for example "10-500".
                            ob.GetUploadRules().Click(_collector.点击数下限NumericUpDown.Value & "-" & _collector.点击数上限NumericUpDown.Value)
                        Case StringTable.GetString(-1793858392)
                            ' The like range is stored in the same "min-max" text form as the
                            ' click range.
                            ob.GetUploadRules().LikeNum(_collector.喜欢数下限NumericUpDown.Value & "-" & _collector.喜欢数上限NumericUpDown.Value)

                    End Select

                Next
                ' Each task is saved once, after all its labels are applied, under its current
                ' caption.
                ob.SaveConfig()

            Next

            If Not tmp Is Nothing Then

                ' Missions still holds the edited task under its old key. Its caption is set back
                ' to that key while its old task and .ietask files are deleted. The timer of the
                ' task it replaces, if any, is disposed.
                Dim Ntmp As AcquisitionTask = Missions(tmpkey)
                Ntmp.SetCaption(tmpkey)
                If Missions.ContainsKey(tmpkey2) Then Missions(tmpkey2).GetTimeRun().Dispose()
                Dim ietaskFile As String = Ntmp.GetTaskFileName().Replace(IO.Path.GetExtension(Ntmp.GetTaskFileName()), ".ietask")
                ' SaveConfig has already written the file under the new name, so only the files
                ' named after the old key are deleted here.
                IO.File.Delete(Ntmp.GetTaskFileName())
                IO.File.Delete(ietaskFile)
                Missions.Remove(tmpkey)
                ' Removing both keys and then adding under the new caption leaves one entry for
                ' the renamed task and drops the task it replaced, if any.
                Missions.Remove(tmpkey2)
                tmp.SetCaption(tmpkey2)
                Missions.Add(tmp.GetCaption(), tmp)
                ' SaveTextFile runs only when the WebSiteSaveID setting is off.
                If Not My.Settings.WebSiteSaveID Then

                    tmp.SaveTextFile()
                End If

            End If
            ' AddMissionList clears and rebuilds the tree and grid. The loop then looks for the
            ' row tagged with the first edited task and makes its second cell current. If that
            ' task's row is not listed, no cell is current.
            AddMissionList()
            _collector.GetPageGrid().CurrentCell = Nothing
            For i = 0 To _collector.GetPageGrid().RowCount - 1
                If _collector.GetPageGrid().Rows(i).Tag Is EditChooseMissions(0) Then
                    _collector.GetPageGrid().CurrentCell = _collector.GetPageGrid().Rows(i).Cells(1)
                    Exit For
                End If
            Next
            MessageBox.Show(StringTable.GetString(-1793858411), "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            MessageBox.Show("缺少要修改的内容，请选中更改内容！", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If


    End Sub
    ''' <summary>
    ''' Deletes the chosen tasks after one confirmation that states their count. Tasks in state 采集中
    ''' are skipped with a warning while the rest are removed, so one run can delete only part of
    ''' the selection. Any exception goes to ForwardMessage instead of being raised.
    ''' </summary>
    Private Sub DeleteSelectedMissions(ByVal e As Object, ByVal s As EventArgs)
        Try
            If EditChooseMissions.Count > 0 Then
                If MessageBox.Show("你正在删除 " & EditChooseMissions.Count & " 个任务" & vbCrLf & "是否继续操作！", "注意", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK Then

                    For i = 0 To EditChooseMissions.Count - 1

                        Dim Mis As AcquisitionTask = EditChooseMissions(i)

                        If Mis.GetState() = MissionState.采集中 Then
                            MessageBox.Show("不能删除 " & Mis.GetCaption() & " 任务，任务状态为 采集中", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            ' The object from GetTimeRun is disposed first. Then the task file and
                            ' the .ietask file of the same name are deleted, so "A.XML" also
                            ' removes "A.ietask", and the task is dropped from Missions by
                            ' caption.
                            Mis.GetTimeRun().Dispose()
                            Dim ietaskFile As String = Mis.GetTaskFileName().Replace(IO.Path.GetExtension(Mis.GetTaskFileName()), ".ietask")
                            IO.File.Delete(Mis.GetTaskFileName())
                            IO.File.Delete(ietaskFile)
                            Missions.Remove(Mis.GetCaption())
                        End If

                    Next
                    ' The lists are rebuilt whenever the user confirmed, even if every chosen task
                    ' was skipped.
                    AddMissionList()
                End If
            Else
                MessageBox.Show("没有选中任何需要操作的任务", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ForwardMessage("方法has_been_deleted异常" & ex.Message & "$$")
        End Try
    End Sub
    ''' <summary>
    ''' Loads each XML task file into Missions, creating the dictionary on first use. Files that
    ''' LoadFromFile rejects are skipped. Tasks that load but fail a site check are still added,
    ''' marked 错误 with a reason in StateErrInfo, so they appear in the list. Without the Task folder
    ''' nothing is loaded and the list is not rebuilt.
    ''' </summary>
    Public Sub LoadAcquisitionTask()
        ' Reads the task files where SaveConfig writes them, StartupPath\Task\<Caption>.XML.
        If IO.Directory.Exists(IO.Path.Combine(Application.StartupPath, "Task")) Then
            Dim filebox() As String = IO.Directory.GetFiles(IO.Path.Combine(Application.StartupPath, "Task"), "*.XML")
            If Missions Is Nothing Then Missions = New Dictionary(Of String, AcquisitionTask)
            For A As Integer = 0 To UBound(filebox)
                ' With VersionLevel 0 only the first three files found, indexes 0 to 2, are read,
                ' and the loop stops at the fourth.
                Dim b As Boolean = CInt(公共.VersionLevel) = 0 AndAlso A > 2
                If Not b Then
                    Dim tmp As New AcquisitionTask
                    If tmp.LoadFromFile(filebox(A)) Then
                        Dim webs As New List(Of String)
                        ' SupportedSites is a comma-separated list. A task's database must be in
                        ' it, unless it equals the single name tested first, and that name is
                        ' refused whenever VersionLevel is above 0.
                        webs.AddRange(公共.SupportedSites.Split(","c))
                        If tmp.GetUploadRules().Database() = StringTable.GetString(-1793896716) AndAlso CInt(公共.VersionLevel) > 0 Then
                            tmp.SetState(MissionState.错误)
                            tmp.StateErrInfo = "此版本 不能运行 Eweb 采集任务"
                            GoTo js
                        ElseIf tmp.GetUploadRules().Database() <> StringTable.GetString(-1793896716) AndAlso Not webs.Contains(tmp.GetUploadRules().Database()) Then
                            tmp.SetState(MissionState.错误)
                            tmp.StateErrInfo = "获取网站信息错误，没有找到这个网站数据。"
                            GoTo js
                        End If
                        ' A task that passes both checks is still marked 错误 when
                        ' DomainNameRedirection returns True for its database.
                        If DomainNameRedirection(tmp.GetUploadRules().Database()) Then
                            tmp.SetState(MissionState.错误)
                            tmp.StateErrInfo = "获取网站信息错误，没有找到这个网站数据。"
                        End If
' Every loaded task reaches this Add, marked or not. Dictionary.Add throws when the caption is
' already a key.
js:
                        Missions.Add(tmp.GetCaption(), tmp)

                    End If
                Else
                    Exit For
                End If
            Next

            AddMissionList()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from Missions: a first node tagged with the whole dictionary, then one
    ''' top-level node per distinct upload database tagged with that database's task list. With two
    ''' tasks on database X and one on Y, the nodes read "总采集任务3套", "X方案2套" and "Y方案1套". Any
    ''' exception goes to ForwardMessage.
    ''' </summary>
    Public Sub AddMissionList()
        Try
            _collector.GetConfigTree().Nodes.Clear()
            ' With no tasks, both the tree and the grid stay empty and no node is selected.
            _collector.GetPageGrid().Rows.Clear()

            If Missions.Count > 0 Then
                Dim tmp As New Dictionary(Of String, List(Of AcquisitionTask))

                For Each ob As KeyValuePair(Of String, AcquisitionTask) In Missions
                    Dim obj As AcquisitionTask = ob.Value
                    If Not tmp.ContainsKey(obj.GetUploadRules().Database()) Then tmp.Add(obj.GetUploadRules().Database(), New List(Of AcquisitionTask))
                    tmp(obj.GetUploadRules().Database()).Add(obj)
                Next
                Dim node1 As New TreeNode("总采集任务" & Missions.Count & "套")
                ' The two Tag types, Dictionary and List, match the two Showssion overloads, and
                ' TreeNodeSelected picks between them by the Tag's runtime type.
                node1.Tag = Missions
                node1.Name = "任务列表"
                _collector.GetConfigTree().Nodes.Add(node1)
                For Each ob In tmp
                    Dim node2 As New TreeNode(ob.Key & "方案" & ob.Value.Count & "套")
                    node2.Tag = ob.Value
                    node2.Name = ob.Key
                    _collector.GetConfigTree().Nodes.Add(node2)
                Next
                _collector.GetConfigTree().SelectedNode = _collector.GetConfigTree().Nodes(0)
            End If
        Catch ex As Exception
            ForwardMessage("方法AddMissionList异常" & ex.Message & "$$")
        End Try

    End Sub
    ''' <summary>
    ''' Fills the grid with one row per task in the dictionary. Choose is 1-based, so the state's
    ''' numeric value picks the icon: 1 gives the first bitmap and 4 the fourth, while any value
    ''' outside 1 to 4 gives Nothing. Rows in state 就绪 keep the column's default cell. SetListRow
    ''' and the row Tag link task and row, and ApplyEditedMission finds the row again through the
    ''' Tag.
    ''' </summary>
    Public Sub Showssion(ByVal Mis As Dictionary(Of String, AcquisitionTask))

        _collector.GetPageGrid().Rows.Clear()
        For Each ob In Mis
            Dim Mission As AcquisitionTask = ob.Value
            Dim i As Integer = _collector.GetPageGrid().Rows.Add
            Dim row As DataGridViewRow = _collector.GetPageGrid().Rows(i)
            row.Cells(_collector.GetSeqColumn().Name).Value = Mission.GetExecute()


            row.Cells(_collector.GetKeywordColumn().Name).Value = Mission.GetCaption()
            row.Cells(_collector.GetAdWordColumn().Name).Value = Mission.GetCaseName()
            If Mission.GetState() <> MissionState.就绪 Then
                Dim idc As New DataGridViewImageCell
                idc.Value = Choose(Mission.GetState(), LocalizedResources.LoadBitmap43(), LocalizedResources.LoadBitmap70(), LocalizedResources.LoadBitmap67(), LocalizedResources.LoadBitmap20())
                SetCardCell(row, idc)
                If Mission.GetState() = MissionState.忽略 Then
                    row.Cells(_collector.GetCardColumn().Name).ToolTipText = Mission.StateErrInfo
                    row.Cells(_collector.GetProgressColumn().Name).ToolTipText = Mission.StateErrInfo
                End If
            End If
            row.Cells(_collector.GetOriginalTitleColumn().Name).Value = Mission.GetUploadRules().TypeName()
            ' This column shows the end page, the Y of GetPage.
            row.Cells(StringTable.GetString(-1793857709)).Value = Mission.GetPage().Y
            row.Cells(_collector.GetProgressColumn().Name).Value = Mission.GetState().ToString()

            Mission.SetListRow(_collector.GetPageGrid().Rows(i))
            _collector.GetPageGrid().Rows(i).Tag = Mission
        Next
    End Sub
    ''' <summary>
    ''' This overload fills the grid for a database node. It also sets the icon when the card cell
    ''' is already an image cell. For any state other than 就绪 it swaps in a fresh image cell through
    ''' SetCardCell and sets the icon on that new cell.
    ''' </summary>
    Public Sub Showssion(ByVal Mis As List(Of AcquisitionTask))
        Dim i As Integer
        _collector.GetPageGrid().Rows.Clear()
        For a As Integer = 0 To Mis.Count - 1
            Dim Mission As AcquisitionTask = Mis(a)
            i = _collector.GetPageGrid().Rows.Add
            Dim row As DataGridViewRow = _collector.GetPageGrid().Rows(i)
            row.Cells(_collector.GetSeqColumn().Name).Value = Mission.GetExecute()

            row.Cells(_collector.GetKeywordColumn().Name).Value = Mission.GetCaption()
            row.Cells(_collector.GetAdWordColumn().Name).Value = Mission.GetCaseName()
            If TypeOf row.Cells(_collector.GetCardColumn().Name) Is DataGridViewImageCell Then
                row.Cells(_collector.GetCardColumn().Name).Value = Choose(Mission.GetState(), LocalizedResources.LoadBitmap43(), LocalizedResources.LoadBitmap70(), LocalizedResources.LoadBitmap67(), LocalizedResources.LoadBitmap20())
            End If
            If Mission.GetState() <> MissionState.就绪 Then
                SetCardCell(row, New DataGridViewImageCell)
                row.Cells(_collector.GetCardColumn().Name).Value = Choose(Mission.GetState(), LocalizedResources.LoadBitmap43(), LocalizedResources.LoadBitmap70(), LocalizedResources.LoadBitmap67(), LocalizedResources.LoadBitmap20())
                If Mission.GetState() = MissionState.忽略 Then
                    row.Cells(_collector.GetCardColumn().Name).ToolTipText = Mission.StateErrInfo
                    row.Cells(_collector.GetProgressColumn().Name).ToolTipText = Mission.StateErrInfo
                End If
            End If
            row.Cells(_collector.GetOriginalTitleColumn().Name).Value = Mission.GetUploadRules().TypeName()
            row.Cells(StringTable.GetString(-1793857709)).Value = Mission.GetPage().Y
            row.Cells(_collector.GetProgressColumn().Name).Value = Mission.GetState().ToString()

            Mission.SetListRow(_collector.GetPageGrid().Rows(i))
            _collector.GetPageGrid().Rows(i).Tag = Mission
        Next
    End Sub

    ''' <summary>
    ''' Nodes without a Tag are ignored. Because Tag is typed Object, the Showssion call binds at
    ''' run time to the overload matching the Tag's type. The Tag is then passed by name to a module
    ''' member, and with write-back allowed, a value that member assigns to its argument replaces
    ''' the node's Tag. EditValue is cleared so edits marked for the previous selection are not
    ''' applied to the new one.
    ''' </summary>
    Private Sub TreeNodeSelected(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        If e.Node.Tag IsNot Nothing Then
            Showssion(e.Node.Tag)
            Dim showArgs As Object() = {e.Node.Tag}
            Dim copyBack As Boolean() = {True}
            ' The member's name is a hidden string; when no member answers to it, the grid
            ' Showssion filled stays as it is.
            Try
                NewLateBinding.LateCall(Nothing, GetType(Runing), StringTable.GetString(-1793857742), showArgs, Nothing, Nothing, copyBack, True)
            Catch ex As MissingMemberException
                copyBack(0) = False
            End Try
            If copyBack(0) Then
                e.Node.Tag = showArgs(0)
            End If
            EditValue.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Returns, as text, the whole seconds between the epoch start taken as local time and the
    ''' given time. The time is passed through its default string form and parsed back. The last
    ''' seven digits of the tick count are then cut off, since one second is 10,000,000 ticks, so a
    ''' span of 900,000,000 ticks gives "90".
    ''' </summary>
    Public Function GetMkTime(ByVal time As DateTime) As String
        Dim zone As TimeZone = TimeZone.CurrentTimeZone
        Dim startTime As DateTime = zone.ToLocalTime(New DateTime(1970, 1, 1))
        Dim nowTime As DateTime = DateTime.Parse(time.ToString())
        Dim span As TimeSpan = nowTime.Subtract(startTime)
        Dim stamp As String = span.Ticks.ToString()
        stamp = stamp.Substring(0, stamp.Length - 7)
        Return stamp
    End Function

    ''' <summary>
    ''' Reverses GetMkTime by padding the text on the right with zeros to 17 digits and reading it
    ''' as ticks. A ten-digit second count gains seven zeros: "1234567890" becomes
    ''' 12,345,678,900,000,000 ticks, which is 1,234,567,890 seconds added to the local epoch start.
    ''' Input of any other length is scaled differently and is not read as seconds.
    ''' </summary>
    Public Function RevMkTime(ByVal time As String) As DateTime
        Dim zone As TimeZone = TimeZone.CurrentTimeZone
        Dim startTime As DateTime = zone.ToLocalTime(New DateTime(1970, 1, 1))
        Dim ticks As Long = Long.Parse(time.PadRight(17, "0"c))
        Dim toNow As New TimeSpan(ticks)
        Return startTime.Add(toNow)
    End Function
End Module

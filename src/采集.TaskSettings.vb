' Backs a task settings panel. Each settings handler records the key of the edited setting once in
' the shared, sorted list Runing.EditValue while Runing.UserEdit is False. The address handlers
' keep the end-page up-down equal to the number of addresses in the list. The schedule part builds
' time slots from an interval in hours or minutes, marks the next upcoming slot through the
' schedule list box's Tag and owner drawing, and arms the timer for that slot. On each tick the
' tasks run through Runing, and RefreshSchedule is called again, so the schedule re-arms itself
' for the following slot.
Partial Public Class 采集
    Inherits System.Windows.Forms.UserControl

    Private Sub ShowEndPageTip(ByVal sender As Object, ByVal e As System.EventArgs) Handles 结束页码NumericUpDown.ValueChanged
        ' The tip appears for 5000 ms only when 公共.ShowTip converts to 0 and the end page is above
        ' 1; the recording step below runs either way.
        If CInt(公共.ShowTip) = 0 AndAlso 结束页码NumericUpDown.Value > 1 Then

            GetToolTip1().ToolTipTitle = "提示"
            GetToolTip1().Show("你的采集运行出错。", 结束页码NumericUpDown, 5000)

        End If

        ' This pattern is shared by the handlers in this file: the key is added only while
        ' Runing.UserEdit is False, Contains stops a second copy, and Sort keeps the list ordered
        ' after each insert, so repeated changes to one setting leave a single entry.
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains("结束页码") Then
            '记录用户编辑信息
            Runing.EditValue.Add("结束页码")
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnOptionCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858332)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858332))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793878152)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793878152))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnTabChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858219)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858219))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnDownloadImageChanged(ByVal sender As Object) Handles 下载图片CheckBox.CheckStateChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858268)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858268))
            Runing.EditValue.Sort()
        End If

        ' This runs on every check-state change, whether or not a key was recorded, so the control
        ' from GetQuaternarySource is enabled only while GetPrimarySource reports BoxState.Norma.
        GetQuaternarySource().Enabled = GetPrimarySource().GetCheckState() = TristateCheckBox.BoxState.Norma
    End Sub

    Private Sub OnPseudoOriginalChanged(ByVal sender As Object) Handles 伪原创CheckBox.CheckStateChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858251)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858251))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnAddTagChanged(ByVal sender As Object) Handles 添加标签CheckBox.CheckStateChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858298)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858298))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnPseudoStaticImageChanged(ByVal sender As Object) Handles 伪静态图片CheckBox.CheckStateChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858283)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858283))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnThumbnailChanged(ByVal sender As Object) Handles 缩略图MyCheckBox.CheckStateChanged
        ' This runs before the recording step on every change; the panel is enabled only while the
        ' box from GetFifthSource is Checked.
        GetThreadPanel().Enabled = GetFifthSource().GetCheckState() = TristateCheckBox.BoxState.Checked

        ' 缩略图MyCheckBox and both 缩略图 size up-downs record the same key, so whichever changes first
        ' adds it and the other two find it already present.
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858311)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858311))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnThumbnailWidthChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles 缩略图宽NumericUpDown.ValueChanged
        ' While the retry up-down is above zero, any width change sets the delay up-down back to
        ' zero; the height handler does the reverse.
        If GetRetryUpDown().Value > 0 Then
            GetDelayUpDown().Value = 0
        End If

        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858311)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858311))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnThumbnailHeightChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles 缩略图高NumericUpDown.ValueChanged
        ' This mirrors the width handler: a positive delay forces the retry up-down to zero.
        If GetDelayUpDown().Value > 0 Then
            GetRetryUpDown().Value = 0
        End If

        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858311)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858311))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnSaveSettingsClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793878158)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793878158))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub ShowEditValues(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shows the recorded keys in their sorted order, separated by "|", so keys A and B appear
        ' as A|B.
        MessageBox.Show(Join(Runing.EditValue.ToArray, "|"))
    End Sub

    Private Sub ShowSelectedTag(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag is checked for Nothing first because calling ToString on it would fail.
        If GetFilterTextBox().Tag IsNot Nothing Then
            MessageBox.Show(GetFilterTextBox().Tag.ToString)
        End If
    End Sub

    Private Sub FocusLogOnShow(ByVal sender As Object, ByVal e As System.EventArgs)
        If Runing.ShowLog Then GetLogTextBox().Focus()
    End Sub

#Region "程序设置常规设置标签栏 "

    Private Sub ToggleLogPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.Click
        '设置和空闲标签
        GetLogListBox().Visible = Not GetLogListBox().Visible
        ' The splitter follows the list's visibility, so it cannot be dragged while the list is
        ' hidden.
        GetLogSplitter().Enabled = GetLogListBox().Visible

        ' Bitmap22 and Bitmap38 are the resting icons for shown and hidden; 23 and 39 are the
        ' hover versions set by MouseEnter, and MouseLeave restores 22 or 38 from the same
        ' visibility test.
        If GetLogListBox().Visible Then
            GetLogDividerLabel().Image = LocalizedResources.LoadBitmap22()
        Else
            ' The Count guard keeps SelectedIndex from being set to 0 on an empty list, which
            ' would throw.
            If GetLogListBox().Items.Count > 0 Then GetLogListBox().SelectedIndex = 0
            GetLogDividerLabel().Image = LocalizedResources.LoadBitmap38()
            GetLogTextBox().Focus()

        End If
    End Sub
    ''' <summary>
    ''' IIf evaluates both loader calls every time; only the chosen bitmap is assigned.
    ''' </summary>
    Private Sub UpdateLogIconOn(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.MouseEnter
        '鼠标放上面
        GetLogDividerLabel().Image = IIf(GetLogListBox().Visible, LocalizedResources.LoadBitmap23(), LocalizedResources.LoadBitmap39())

    End Sub
    Private Sub UpdateLogIconOff(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.MouseLeave
        '鼠标离开
        GetLogDividerLabel().Image = IIf(GetLogListBox().Visible, LocalizedResources.LoadBitmap22(), LocalizedResources.LoadBitmap38())
    End Sub

#End Region

#Region "增加新任务地址LinkLabel"


    Private Sub RemoveSelectedUrl(ByVal sender As Object, ByVal e As System.EventArgs) Handles 移除RToolStripMenuItem.Click
        ' With nothing selected the list stays as it is, but the end page is still reset to the
        ' item count with 1 as the floor: removing one of three addresses gives 2, and removing
        ' the last one gives 1.
        If GetKeywordListBox().SelectedItem IsNot Nothing Then

            GetKeywordListBox().Items.Remove(GetKeywordListBox().SelectedItem)

            If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains("采集任务") Then
                '记录用户编辑信息
                Runing.EditValue.Add("采集任务")
                Runing.EditValue.Sort()
            End If

            GetKeywordEntryTextBox().ResetText()

        End If

        结束页码NumericUpDown.Value = IIf(GetKeywordListBox().Items.Count = 0, 1, GetKeywordListBox().Items.Count)


    End Sub

    Private Sub ClearUrlList(ByVal sender As Object, ByVal e As System.EventArgs) Handles 移除全部AToolStripMenuItem.Click

        ' Only OK clears the list; Cancel leaves the addresses and the end page untouched.
        If MessageBox.Show("确认要清空所有任务地址", "警告", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then

            GetKeywordListBox().Items.Clear()


            If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains("采集任务") Then
                '记录用户编辑信息
                Runing.EditValue.Add("采集任务")
                Runing.EditValue.Sort()
            End If


            ' After clearing, the end page drops to 1, the same floor the single-remove handler
            ' uses for an empty list.
            GetKeywordEntryTextBox().ResetText()

            结束页码NumericUpDown.Value = 1

        End If

    End Sub
#End Region

    Private Sub OnClickCountRangeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles 点击数上限NumericUpDown.ValueChanged, 点击数下限NumericUpDown.ValueChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858343)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858343))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnLikeCountRangeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles 喜欢数下限NumericUpDown.ValueChanged, 喜欢数上限NumericUpDown.ValueChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringTable.GetString(-1793858392)) Then
            '记录用户编辑信息
            Runing.EditValue.Add(StringTable.GetString(-1793858392))
            Runing.EditValue.Sort()
        End If
    End Sub

#Region "增加新任务LinkLabel操作"

    Private Sub UpdateAddButtonState(ByVal sender As Object, ByVal e As System.EventArgs) Handles 通用采集URLTextBox.TextChanged
        ' Trim makes whitespace-only text count as empty, so such text keeps the Add button
        ' disabled.
        GetAddKeywordButton().Enabled = GetKeywordEntryTextBox().Text.Trim.Length > 0
    End Sub

    Private Sub AddUrlFromInput(ByVal sender As Object, ByVal e As System.EventArgs) Handles 添加通用URLButton.Click

        '初始化并清理字符串
        Dim 检测任务地址 As String
        Dim 任务地址 As Uri

        ' The same trimmed test guards the click, since the button state alone is not relied on
        ' here.
        If GetKeywordEntryTextBox().Text.Trim.Length > 0 Then
            检测任务地址 = GetKeywordEntryTextBox().Text.Trim

            If Not System.Text.RegularExpressions.Regex.IsMatch(检测任务地址, "^\w+://") Then
                检测任务地址 = "http://" & 检测任务地址

            End If

            ' New Uri throws on malformed text; the Catch below shows the same message as the host
            ' check.
            Try
                任务地址 = New Uri(检测任务地址)

                ' A host the parser cannot classify is rejected, and Return leaves before the list
                ' or end page change.
                If 任务地址.HostNameType = UriHostNameType.Unknown Then
                    MessageBox.Show("你输入的不是一个合法链接", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If


                ' The duplicate test compares the exact normalized string, so "example.com"
                ' entered twice is stored once, but a change in case or a trailing slash counts as
                ' a new address.
                If Not GetKeywordListBox().Items.Contains(检测任务地址) Then
                    GetKeywordListBox().Items.Add(检测任务地址)
                End If


                ' The end page is set to the item count even when a duplicate was skipped; adding
                ' a third distinct address to two gives 3.
                GetKeywordEntryTextBox().ResetText()

                结束页码NumericUpDown.Value = GetKeywordListBox().Items.Count


                If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains("采集任务") Then
                    '记录用户编辑信息
                    Runing.EditValue.Add("采集任务")
                    Runing.EditValue.Sort()
                End If

            Catch ex As Exception
                MessageBox.Show("你输入的不是一个合法链接", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


        Else
            ' Empty input only warns and puts focus back in the entry box.
            MessageBox.Show("你没有输入采集的地址", "错误", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GetKeywordEntryTextBox().Focus()
        End If


    End Sub

#End Region

#Region "显示更多设置"

    Private Sub ToggleSettingsPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles 更多设置Button.Click
        GetFilterGroup().Visible = Not GetFilterGroup().Visible

        ' LayoutPanel is always shown opposite to the filter group, and the button text tells
        ' which state a click will lead to.
        GetLayoutPanel().Visible = Not GetFilterGroup().Visible
        If GetFilterGroup().Visible Then
            GetRecollectButton().Text = "收起"
        Else
            GetRecollectButton().Text = "更多设置"
        End If

    End Sub

    Private Sub ToggleSchedulePanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.Click
        ' Only visibility flips here; the divider icon catches up on the next MouseEnter or
        ' MouseLeave.
        GetDepthPanel().Visible = Not GetDepthPanel().Visible

    End Sub

    '设置鼠标经过的效果

    Private Sub UpdateScheduleIconOn(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.MouseEnter
        ' These hover icons use the same pairing as the log divider: 23 or 39 while hovered, 22 or
        ' 38 after leaving.
        GetDividerLabel().Image = IIf(GetDepthPanel().Visible, LocalizedResources.LoadBitmap23(), LocalizedResources.LoadBitmap39())

    End Sub

    Private Sub UpdateScheduleIconOff(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.MouseLeave
        GetDividerLabel().Image = IIf(GetDepthPanel().Visible, LocalizedResources.LoadBitmap22(), LocalizedResources.LoadBitmap38())

    End Sub
#End Region

#Region "显示采集定时"


    Private Sub OnIntervalModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' The upper radio selects hours from 1 to 24, otherwise minutes from 30 to 999;
        ' NumericUpDown pulls its Value into the new range, so a value of 5 becomes 30 on
        ' switching to minutes and 120 becomes 24 on switching to hours.
        If GetUpperRadioButton().Checked Then
            GetDepthUpDown().Maximum = 24
            GetDepthUpDown().Minimum = 1
        Else
            GetDepthUpDown().Maximum = 999
            GetDepthUpDown().Minimum = 30
        End If

    End Sub

    Private Sub GenerateTimeSlots(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' If neither radio is checked, the list is left unchanged but RefreshSchedule still runs.
        If GetLowerRadioButton().Checked Then
            Dim interval As Integer = Convert.ToInt32(GetDepthUpDown().Value)
            ' With 30 to 999 minutes the divisor is never zero. The count is rounded up, so 100
            ' minutes gives ceiling(14.4) = 15, lastSlot = 14, and 15 slots from 00:00 to 23:20. The
            ' last slot is always before 24:00.
            Dim lastSlot As Integer = Math.Ceiling(1440 / interval) - 1
            ' Only the time part matters, because each slot is stored as "HH:mm" text and today's
            ' date is dropped.
            Dim slotTime As DateTime = Date.Parse("00:00")

            ' The list is cleared first, so repeated clicks replace the slots instead of appending
            ' to them.
            GetDepthListBox().Items.Clear()
            For id As Integer = 0 To lastSlot
                GetDepthListBox().Items.Add(Format(slotTime, "HH:mm"))
                slotTime = slotTime.AddMinutes(interval)

            Next

        ElseIf GetUpperRadioButton().Checked Then
            Dim interval As Integer = Convert.ToInt32(GetDepthUpDown().Value)
            ' Same rounding in hours, with 1 to 24 hours. For example, 7 gives ceiling(3.43) = 4,
            ' lastSlot = 3, and slots 00:00, 07:00, 14:00, 21:00. 24 gives a single slot at 00:00.
            Dim lastSlot As Integer = Math.Ceiling(24 / interval) - 1
            Dim slotTime As DateTime = Date.Parse("00:00")

            GetDepthListBox().Items.Clear()
            For id As Integer = 0 To lastSlot
                GetDepthListBox().Items.Add(Format(slotTime, "HH:mm"))
                slotTime = slotTime.AddHours(interval)

            Next

        End If

        ' This re-marks the next slot against the new list and re-arms the timer if scheduling is
        ' on; the handler ignores its arguments, so Nothing is passed.
        RefreshSchedule(Nothing, Nothing)
    End Sub

    Private Sub DrawScheduleItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles 时间表ListBox.DrawItem

        ' DrawBackground paints the selection highlight, and the index guard skips the call
        ' DrawItem makes with -1 when the list is empty.
        e.DrawBackground()
        If e.Index >= 0 Then

            ' Tag holds the boxed index of the marked slot, and the late-bound comparison matches
            ' it against the row being drawn.
            If GetDepthListBox().Tag IsNot Nothing AndAlso e.Index = GetDepthListBox().Tag Then
                ' States must match one of the three flag sets exactly to get Bitmap68; any other
                ' combination, including the None passed by RefreshSchedule, gets Bitmap67.
                Dim image As Bitmap = IIf(e.State = (System.Windows.Forms.DrawItemState.Focus Or System.Windows.Forms.DrawItemState.NoAccelerator Or System.Windows.Forms.DrawItemState.NoFocusRect) Or e.State = (System.Windows.Forms.DrawItemState.Focus Or System.Windows.Forms.DrawItemState.NoAccelerator Or System.Windows.Forms.DrawItemState.NoFocusRect Or System.Windows.Forms.DrawItemState.Selected) Or e.State = (System.Windows.Forms.DrawItemState.NoAccelerator Or System.Windows.Forms.DrawItemState.NoFocusRect Or System.Windows.Forms.DrawItemState.Selected), LocalizedResources.LoadBitmap68(), LocalizedResources.LoadBitmap67())
                e.Graphics.DrawImage(image, New Rectangle(e.Bounds.X, e.Bounds.Y, image.Width, image.Height), New Rectangle(0, 0, image.Width, image.Height), GraphicsUnit.Pixel)
            End If


            ' Text is white only for the two selected flag sets and uses ForeColor otherwise; it
            ' starts 18 px right to leave room for the icon, and 2 px down.
            e.Graphics.DrawString(GetDepthListBox().Items(e.Index), GetDepthListBox().Font, New SolidBrush(IIf(e.State = (System.Windows.Forms.DrawItemState.Focus Or System.Windows.Forms.DrawItemState.NoAccelerator Or System.Windows.Forms.DrawItemState.NoFocusRect Or System.Windows.Forms.DrawItemState.Selected) Or e.State = (System.Windows.Forms.DrawItemState.NoAccelerator Or System.Windows.Forms.DrawItemState.NoFocusRect Or System.Windows.Forms.DrawItemState.Selected), Color.White, GetDepthListBox().ForeColor)), New PointF(e.Bounds.X + 18, e.Bounds.Y + 2))

        End If
    End Sub

    Private Sub RefreshSchedule(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Unchecking here raises CheckedChanged again, and that second call falls into the empty
        ' branch because the missions are still empty, so StopTiming is not reached. Clause order
        ' reads Count only when Missions is not Nothing.
        If (GetDepthCheckBox().Checked AndAlso Runing.Missions Is Nothing) OrElse (GetDepthCheckBox().Checked AndAlso Runing.Missions.Count = 0) Then
            MessageBox.Show("你的采集任务为空", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GetDepthCheckBox().Checked = False

        ElseIf (GetDepthCheckBox().Checked = False AndAlso Runing.Missions Is Nothing) OrElse (GetDepthCheckBox().Checked = False AndAlso Runing.Missions.Count = 0) Then

        ElseIf GetDepthCheckBox().Checked Then
            ' Tag holds the index of the highlighted next slot. It is cleared before redrawing, so
            ' the old row, if still in the list, is painted without its icon before a new slot is
            ' marked.
            If GetDepthListBox().Tag IsNot Nothing Then
                Dim markedSlot As Integer = GetDepthListBox().Tag
                GetDepthListBox().Tag = Nothing
                ' The Count test skips the repaint when the old index is past the end of a
                ' regenerated or shortened list.
                If GetDepthListBox().Items.Count > markedSlot Then
                    ' Calling the draw handler with CreateGraphics repaints the row at once, in
                    ' state None, without waiting for a list refresh.
                    DrawScheduleItem(GetDepthListBox(), New DrawItemEventArgs(GetDepthListBox().CreateGraphics, GetDepthListBox().Font, GetDepthListBox().GetItemRectangle(markedSlot), markedSlot, DrawItemState.None))
                End If
            End If


            Dim lastIndex As Integer = GetDepthListBox().Items.Count - 1
            For slot As Integer = 0 To lastIndex
                ' The first slot later than now plus one second is taken, with the list in the
                ' ascending order it was generated in. The timer ticks about a second after a
                ' slot, so on the refresh after a run, the slot just run is already past and the
                ' next one is chosen.
                If CDate(GetDepthListBox().Items(slot)).TimeOfDay > Now.AddSeconds(1).TimeOfDay Then
                    GetDepthListBox().Tag = slot
                    DrawScheduleItem(GetDepthListBox(), New DrawItemEventArgs(GetDepthListBox().CreateGraphics, GetDepthListBox().Font, GetDepthListBox().GetItemRectangle(slot), slot, DrawItemState.None))


                    Dim currTime As DateTime = Now
                    ' The slot's offset from the current time of day is added to now. With now at
                    ' 10:15:30 and the slot at 10:30, the offset is 14:30 and updateTime is
                    ' 10:30:00 today.
                    Dim updateTime As DateTime = currTime.Add(CDate(GetDepthListBox().Items(slot)).TimeOfDay - currTime.TimeOfDay)

                    ' In that example DateDiff gives 870 s, and the extra second makes it 871000
                    ' ms, so the tick lands just after the slot time.
                    Dim intervalMs As Integer = (DateDiff(DateInterval.Second, currTime, updateTime) + 1) * 1000
                    ' Stopping before the Interval change and starting again makes the countdown
                    ' begin from now.
                    GetTimer().Stop()
                    GetTimer().Interval = intervalMs
                    GetTimer().Start()

                    ' The main form's status label, menu item and start button all switch to the
                    ' waiting state and name the next slot.
                    Runing.Mform.GetTaskStatusLabel().Image = LocalizedResources.LoadBitmap31()
                    Runing.Mform.GetTaskStatusLabel().Text = "已開啟定時"
                    Runing.Mform.GetTaskStatusLabel().ToolTipText = "下一次采集任务會在" & GetDepthListBox().Items(slot)

                    Runing.Mform.GetTaskStatusMenuItem().Text = "已開啟定時"
                    Runing.Mform.开始采集Button.Text = "等待开始"
                    ' Leaving at the first match arms only the earliest upcoming slot; reaching
                    ' the loop's end means no slot is left today.
                    Exit Sub
                End If

            Next

            ' This wraps to the first slot tomorrow; with an empty list no timer change is made.
            If GetDepthListBox().Items.Count > 0 Then
                GetDepthListBox().Tag = 0

                DrawScheduleItem(GetDepthListBox(), New DrawItemEventArgs(GetDepthListBox().CreateGraphics, GetDepthListBox().Font, GetDepthListBox().GetItemRectangle(0), 0, DrawItemState.None))


                Dim currTime As DateTime = Now
                ' Tomorrow's date text is joined with the "HH:mm" slot and parsed. With now at
                ' 23:50:00 and the first slot at 00:00, this gives 600 s and 601000 ms; even a
                ' full day, 86401000 ms, fits in an Integer.
                Dim updateTime As DateTime = CDate(currTime.AddDays(1).Date & " " & GetDepthListBox().Items(0))

                Dim intervalMs As Integer = (DateDiff(DateInterval.Second, currTime, updateTime) + 1) * 1000
                GetTimer().Stop()
                GetTimer().Interval = intervalMs
                GetTimer().Start()

                Runing.Mform.GetTaskStatusLabel().Image = LocalizedResources.LoadBitmap31()
                Runing.Mform.GetTaskStatusLabel().Text = "已開啟定時"
                Runing.Mform.GetTaskStatusLabel().ToolTipText = "下一次采集任务會在" & GetDepthListBox().Items(0)


                Runing.Mform.GetTaskStatusMenuItem().Text = "已開啟定時"
                Runing.Mform.开始采集Button.Text = "等待开始"

            End If


        Else
            ' Unchecked with missions present, Runing stops the timing, and the marker icon is
            ' then removed from its row.
            Runing.StopTiming()
            If GetDepthListBox().Tag IsNot Nothing Then
                Dim markedSlot As Integer = GetDepthListBox().Tag
                GetDepthListBox().Tag = Nothing
                If GetDepthListBox().Items.Count > 0 Then
                    ' Only Count > 0 is checked here, so GetItemRectangle can throw for an index
                    ' that is past the end; the empty Catch skips the repaint in that case.
                    Try
                        DrawScheduleItem(GetDepthListBox(), New DrawItemEventArgs(GetDepthListBox().CreateGraphics, GetDepthListBox().Font, GetDepthListBox().GetItemRectangle(markedSlot), markedSlot, DrawItemState.None))

                    Catch ex As Exception

                    End Try
                End If
            End If


        End If

    End Sub


#End Region

    ''' <summary>
    ''' Clear is enabled only when a schedule row is selected when the menu opens.
    ''' </summary>
    Private Sub UpdateClearMenuEnabled(ByVal sender As Object, ByVal e As System.EventArgs) Handles 清除ContextMenuStrip.Opening
        清除RToolStripMenuItem.Enabled = GetDepthListBox().SelectedIndex >= 0
    End Sub

    Private Sub OnTimerElapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeRun.Tick
        ' The tasks run first, then the timer is stopped, and RefreshSchedule re-arms it for the
        ' next slot; if scheduling was switched off, RefreshSchedule takes the stop branch
        ' instead.
        Runing.RunTasks()
        GetTimer().Stop()

        RefreshSchedule(Nothing, Nothing)
    End Sub

    Private Sub RemoveSelectedSlots(ByVal sender As Object, ByVal e As System.EventArgs) Handles 清除RToolStripMenuItem.Click

        ' Index 0 of SelectedIndices is always removed because each removal shifts the later
        ' indices and updates the selection; the loop ends when nothing is selected.
        While GetDepthListBox().SelectedIndices.Count <> 0
            GetDepthListBox().Items.RemoveAt(GetDepthListBox().SelectedIndices(0))
        End While

    End Sub

    Private Sub OpenHelpLink(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' The string from StringTable is passed to Process.Start, which opens it with the shell's
        ' default handler.
        Process.Start(StringTable.GetString(-1793891232))
    End Sub

End Class

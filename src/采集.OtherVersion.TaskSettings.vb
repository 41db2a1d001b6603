' Handles the events of a user control that edits collection task settings. Most handlers record a
' section key in the shared Runing.EditValue list; a key is added only once, only while
' Runing.UserEdit is False, and the list is kept sorted, so ShowEditValues can list each changed
' section once. A URL list drives the end-page spinner, whose value follows the item count.
' GenerateTimeSlots fills the history list with daily times and then calls RefreshTimerState. That
' method marks the next upcoming slot through the list's Tag, arms the refresh timer for it and
' updates the main form's timer label; OnTimerTick runs the tasks and then re-arms the timer.
Partial Public Class 采集
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' With no missions, only a warning is shown and nothing else changes. Otherwise the export
    ''' split button is switched to its running look and Tag 0, the file menu item is shown and the
    ''' view menu item is hidden.
    ''' </summary>
    Private Sub StartCollecting(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        If Runing.Missions.Count = 0 Then
            MessageBox.Show(StringDecryptor.Decrypt(-1389041810), StringDecryptor.Decrypt(-1389041907), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            GetExportSplitButton().Text = StringDecryptor.Decrypt(-1389041858)
            ' The image is copied from the view menu item before that item is hidden.
            GetExportSplitButton().Image = GetViewMenuItem().Image
            GetExportSplitButton().Tag = 0
            GetFileMenuItem().Visible = True
            GetViewMenuItem().Visible = False
            ' Recorded edits are cleared before EditMissions runs.
            Runing.EditValue.Clear()
            Runing.EditMissions()
        End If
    End Sub

    ''' <summary>
    ''' Saves the value when the spinner gains focus, so the LostFocus handler can tell whether it
    ''' changed while focused.
    ''' </summary>
    Private Sub CaptureEndPage(ByVal 发件人 As Object, ByVal E As System.EventArgs) Handles 结束页码NumericUpDown.GotFocus
        _lastEndPage = 结束页码NumericUpDown.Value
    End Sub

    Private Sub OnEndPageValueChanged(ByVal 发件人 As Object, ByVal E As System.EventArgs) Handles 结束页码NumericUpDown.LostFocus
        ' Only a real change during the focus records the key. ShowEndPageTooltip records the same
        ' key on every value change, and the Contains guard keeps a single copy.
        If 结束页码NumericUpDown.Value <> _lastEndPage Then
            If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054888)) Then
                Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054888))
                Runing.EditValue.Sort()
            End If
        End If
    End Sub

    Private Sub ShowEndPageTooltip(ByVal 发件人 As System.Object, ByVal E As System.EventArgs) Handles 结束页码NumericUpDown.ValueChanged
        ' The hint shows for 5000 ms, and only when CInt(公共.加载窗体) is 0 and the page count is above
        ' 1. A value of exactly 1 shows nothing.
        If CInt(公共.加载窗体) = 0 AndAlso 结束页码NumericUpDown.Value > 1 Then
            GetInfoToolTip().ToolTipTitle = StringDecryptor.Decrypt(-1389092219)
            GetInfoToolTip().Show(StringDecryptor.Decrypt(-1389041709), Me.结束页码NumericUpDown, 5000)
        End If
        ' This also runs when code sets the spinner, as RemoveSelectedItem, ClearAllItems and
        ' AddUrlItem do, so list edits record this key as well.
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054888)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054888))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnFirstOptionChanged(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        ' The pattern used throughout: Contains stops duplicates, and Sort keeps the list in the
        ' same order whichever handlers fired. While Runing.UserEdit is True, no key is recorded
        ' at all.
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054924)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054924))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnSecondOptionChanged(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054751)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054751))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnThirdOptionChanged(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054901)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054901))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub UpdateNormalModeButton(ByVal 发件人 As System.Object)
        ' The key is recorded before the enabled state changes, so it is recorded even when the
        ' style leaves the preview source state as it was.
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054860)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054860))
            Runing.EditValue.Sort()
        End If
        ' The preview source is usable only while the primary source's style is Norma; any other
        ' style disables it.
        GetPreviewSource().Enabled = GetPrimarySource().GetStyle() = OptionCheckBox.TagStyle.Norma
    End Sub

    Private Sub OnCheckboxOneChanged(ByVal 发件人 As Object)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054869)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054869))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnCheckboxTwoChanged(ByVal 发件人 As Object)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054950)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054950))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnCheckboxFourChanged(ByVal 发件人 As Object)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054965)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054965))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub UpdateCheckedButton(ByVal 发件人 As Object)
        ' The bottom panel is enabled only in the Checked style. UpdateCheckedButton,
        ' ClearDelayOnInterval and ClearIntervalOnDelay all record the same key.
        GetBottomPanel().Enabled = GetThumbnailSource().GetStyle() = OptionCheckBox.TagStyle.Checked
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054937)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054937))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub ClearDelayOnInterval(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' Interval and delay are kept mutually exclusive: a positive interval forces the delay to
        ' 0. If that change reaches ClearIntervalOnDelay, its own check fails at 0, so the two
        ' spinners do not undo each other.
        If GetIntervalUpDown().Value > 0 Then
            GetDelayUpDown().Value = 0
        End If
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054937)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054937))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub ClearIntervalOnDelay(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' The mirror rule: a positive delay forces the interval to 0.
        If GetDelayUpDown().Value > 0 Then
            GetIntervalUpDown().Value = 0
        End If
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054937)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054937))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub OnLogOptionChanged(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389041680)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389041680))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub ShowEditValues(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' Joins every recorded key with a fixed separator into one message. With no keys, the
        ' message is empty.
        MessageBox.Show(Join(Runing.EditValue.ToArray, StringDecryptor.Decrypt(-1389062694)))
    End Sub

    Private Sub ShowSelectedTag(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' The filter box's Tag is shown only when one has been set.
        If GetFilterTextBox().Tag IsNot Nothing Then
            MessageBox.Show(GetFilterTextBox().Tag.ToString)
        End If
    End Sub

    Private Sub FocusLogIfShown(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        ' The log box takes focus only when Runing.ShowLog is True.
        If Runing.ShowLog Then
            GetLogTextBox().Focus()
        End If
    End Sub

    Private Sub ToggleLogPanel(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        ' The splitter is enabled only while the list is visible. Hiding the list resets its
        ' selection to the first entry and moves focus to the log box.
        GetSourceListBox().Visible = Not GetSourceListBox().Visible
        GetMainSplitter().Enabled = GetSourceListBox().Visible
        If GetSourceListBox().Visible Then
            GetHelpLabel().Image = ImageResources.折叠
        Else
            GetSourceListBox().SelectedIndex = 0
            GetHelpLabel().Image = ImageResources.展开
            GetLogTextBox().Focus()
        End If
    End Sub

    Private Sub UpdateLogIconA(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' UpdateLogIconA uses the 折叠2/展开2 pair and UpdateLogIconB uses the plain pair. Both choose
        ' by the list's current visibility, so each handler stays consistent with ToggleLogPanel.
        GetHelpLabel().Image = IIf(GetSourceListBox().Visible, ImageResources.折叠2, ImageResources.展开2)
    End Sub

    Private Sub UpdateLogIconB(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        GetHelpLabel().Image = IIf(GetSourceListBox().Visible, ImageResources.折叠, ImageResources.展开)
    End Sub

    Private Sub RemoveSelectedItem(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' Nothing is removed without a selection, but the end page is still reset afterwards. For
        ' example, removing one of 3 items sets the end page to 2; removing the last item sets it
        ' to 1 rather than 0.
        If GetResultListBox().SelectedItem IsNot Nothing Then
            GetResultListBox().Items.Remove(GetResultListBox().SelectedItem)
            If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054768)) Then
                Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054768))
                Runing.EditValue.Sort()
            End If
            GetKeywordTextBox2().ResetText()
        End If
        结束页码NumericUpDown.Value = IIf(GetResultListBox().Items.Count = 0, 1, GetResultListBox().Items.Count)
    End Sub

    Private Sub ClearAllItems(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' Only OK clears the list. Cancel leaves the items, the recorded keys and the end page
        ' unchanged.
        If MessageBox.Show(StringDecryptor.Decrypt(-1389041689), StringDecryptor.Decrypt(-1389041764), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK Then
            GetResultListBox().Items.Clear()
            If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054768)) Then
                Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054768))
                Runing.EditValue.Sort()
            End If
            GetKeywordTextBox2().ResetText()
            结束页码NumericUpDown.Value = 1
        End If
    End Sub

    ''' <summary>
    ''' Both click-count bounds share one key, so changing either marks the same section.
    ''' </summary>
    Private Sub OnListOptionChanged(ByVal 发件人 As System.Object, ByVal E As System.EventArgs) Handles 点击数上限NumericUpDown.ValueChanged, 点击数下限NumericUpDown.ValueChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054777)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054777))
            Runing.EditValue.Sort()
        End If
    End Sub

    ''' <summary>
    ''' Both like-count bounds likewise share one key.
    ''' </summary>
    Private Sub OnRemoveOptionChanged(ByVal 发件人 As System.Object, ByVal E As System.EventArgs) Handles 喜欢数下限NumericUpDown.ValueChanged, 喜欢数上限NumericUpDown.ValueChanged
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054736)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054736))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub UpdateAddButtonEnabled(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' The start button is enabled only when the keyword box holds non-blank text; surrounding
        ' spaces do not count.
        GetStartButton().Enabled = GetKeywordTextBox2().Text.Trim.Length > 0
    End Sub

    Private Sub AddUrlItem(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        Dim 添加Uri文本 As String
        Dim 完整Uri As Uri
        If GetKeywordTextBox2().Text.Trim.Length > 0 Then
            添加Uri文本 = GetKeywordTextBox2().Text.Trim
            ' A fixed prefix is added when the text is shorter than seven characters or its first
            ' seven characters differ from the prefix. For example, "ab" has length 2, so it is
            ' prefixed. The duplicate check below compares the prefixed string exactly.
            If 添加Uri文本.Length < 7 OrElse 添加Uri文本.Substring(0, 7) <> StringDecryptor.Decrypt(-1389090814) Then
                添加Uri文本 = StringDecryptor.Decrypt(-1389090814) & 添加Uri文本
            End If
            ' The Uri constructor throws on malformed text. Both that failure and an unknown host
            ' type end in the same error message, and the list is not changed.
            Try
                完整Uri = New Uri(添加Uri文本)
                If 完整Uri.HostNameType = UriHostNameType.Unknown Then
                    MessageBox.Show(StringDecryptor.Decrypt(-1389041779), StringDecryptor.Decrypt(-1389041758), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' Adding an exact duplicate is skipped. The box is still cleared and the end
                    ' page still set, so a duplicate looks like a successful add.
                    If Not GetResultListBox().Items.Contains(添加Uri文本) Then
                        GetResultListBox().Items.Add(添加Uri文本)
                    End If
                    ' The end page becomes the item count, which fires ShowEndPageTooltip and
                    ' records its key before this method records the list key.
                    GetKeywordTextBox2().ResetText()
                    结束页码NumericUpDown.Value = GetResultListBox().Items.Count
                    If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389054768)) Then
                        Runing.EditValue.Add(StringDecryptor.Decrypt(-1389054768))
                        Runing.EditValue.Sort()
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(StringDecryptor.Decrypt(-1389041779), StringDecryptor.Decrypt(-1389041758), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            ' Blank input gets a warning, and focus returns to the keyword box for retyping.
            MessageBox.Show(StringDecryptor.Decrypt(-1389041583), StringDecryptor.Decrypt(-1389041758), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GetKeywordTextBox2().Focus()
        End If
    End Sub

    Private Sub ToggleSettingsPanel(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        ' The filter group and the layout panel are always shown one at a time. The button text
        ' follows the filter group's new state.
        GetFilterGroupBox().Visible = Not GetFilterGroupBox().Visible
        GetLayoutPanel().Visible = Not GetFilterGroupBox().Visible
        If GetFilterGroupBox().Visible Then
            GetSettingsToggleButton().Text = StringDecryptor.Decrypt(-1389041592)
        Else
            GetSettingsToggleButton().Text = StringDecryptor.Decrypt(-1389041543)
        End If
    End Sub

    Private Sub ToggleNotePanel(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        ' The note panel toggles alone. UpdateNoteIconA and UpdateNoteIconB choose their icon pair
        ' by its visibility, as the log icons do.
        GetButtonPanel().Visible = Not GetButtonPanel().Visible
    End Sub

    Private Sub UpdateNoteIconA(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        GetSupportLabel().Image = IIf(GetButtonPanel().Visible, ImageResources.折叠2, ImageResources.展开2)
    End Sub

    Private Sub UpdateNoteIconB(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        GetSupportLabel().Image = IIf(GetButtonPanel().Visible, ImageResources.折叠, ImageResources.展开)
    End Sub

    Private Sub ApplyIntervalLimits(ByVal 发件人 As Object, ByVal E As System.EventArgs)
        ' Hour mode allows 1 to 24; otherwise the range is 30 to 999, which GenerateTimeSlots
        ' treats as minutes. NumericUpDown pulls the current value into the new range, so 600
        ' becomes 24 when switching to hours.
        If GetHourModeRadio().Checked Then
            GetPageLimitUpDown().Maximum = 24
            GetPageLimitUpDown().Minimum = 1
        Else
            GetPageLimitUpDown().Maximum = 999
            GetPageLimitUpDown().Minimum = 30
        End If
    End Sub

    Private Sub GenerateTimeSlots(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        If GetSortByPriceRadio().Checked Then
            Dim 定时间隔数值 As Integer = Convert.ToInt32(GetPageLimitUpDown().Value)
            ' Minute steps: slot count is 1440 / interval rounded up, less one for the zero-based
            ' loop. At 30 that is 48 - 1 = 47, so there are 48 slots. At 999 it is 2 - 1 = 1,
            ' giving two slots.
            Dim 定时次数数量 As Integer = CInt(Math.Ceiling(1440 / 定时间隔数值) - 1)
            ' Both branches start from the same parsed start time and use the same display format.
            ' The list is cleared first so that old slots do not mix with new ones.
            Dim 定时间隔时刻 As DateTime = DateTime.Parse(StringDecryptor.Decrypt(-1389041558))
            GetHistoryListBox().Items.Clear()
            ' The loop bound is inclusive, so the list gets the count plus one entries, in
            ' ascending time order.
            For i As Integer = 0 To 定时次数数量
                GetHistoryListBox().Items.Add(Format(定时间隔时刻, StringDecryptor.Decrypt(-1389074722)))
                定时间隔时刻 = 定时间隔时刻.AddMinutes(定时间隔数值)
            Next
        ElseIf GetHourModeRadio().Checked Then
            Dim 定时间隔数值 As Integer = Convert.ToInt32(GetPageLimitUpDown().Value)
            ' Hour steps, same rule. At 6 it is 24 / 6 - 1 = 3, so 4 slots 6 hours apart. At 7 it
            ' is 4 - 1 = 3, so 4 slots up to 21:00. At 24 there is one slot.
            Dim 定时次数数量 As Integer = CInt(Math.Ceiling(24 / 定时间隔数值) - 1)
            Dim 定时间隔时刻 As DateTime = DateTime.Parse(StringDecryptor.Decrypt(-1389041558))
            GetHistoryListBox().Items.Clear()
            For i As Integer = 0 To 定时次数数量
                GetHistoryListBox().Items.Add(Format(定时间隔时刻, StringDecryptor.Decrypt(-1389074722)))
                定时间隔时刻 = 定时间隔时刻.AddHours(定时间隔数值)
            Next
        End If
        ' The timer is re-armed against the new list even when neither radio is checked and the
        ' list is left as it was.
        RefreshTimerState(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Draws the background, then the marker image for the slot whose index is held in the list's
    ''' Tag, and then the text offset 18 px right and 2 px down. The Tag is compared with the index
    ''' as a number.
    ''' </summary>
    Private Sub DrawListItem(ByVal 发件人 As Object, ByVal E As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            Dim tmpPic As Bitmap
            If GetHistoryListBox().Tag IsNot Nothing AndAlso e.Index = GetHistoryListBox().Tag Then
                ' The state must equal one of three exact flag combinations to get 选择框2. Any other
                ' combination, including the None used by RefreshTimerState, gets 选择框1.
                tmpPic = IIf(e.State = (DrawItemState.Focus Or DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect) Or e.State = (DrawItemState.Focus Or DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect Or DrawItemState.Selected) Or e.State = (DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect Or DrawItemState.Selected), ImageResources.选择框2, ImageResources.选择框1)
                e.Graphics.DrawImage(tmpPic, New Rectangle(e.Bounds.X, e.Bounds.Y, tmpPic.Width, tmpPic.Height), New Rectangle(0, 0, tmpPic.Width, tmpPic.Height), GraphicsUnit.Pixel)
            End If
            ' The text is white only for the two combinations that include Selected; otherwise it
            ' uses the list's ForeColor.
            e.Graphics.DrawString(GetHistoryListBox().Items(e.Index), GetHistoryListBox().Font, New SolidBrush(IIf(e.State = (DrawItemState.Focus Or DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect Or DrawItemState.Selected) Or e.State = (DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect Or DrawItemState.Selected), Color.White, GetHistoryListBox().ForeColor)), New PointF(e.Bounds.X + 18, e.Bounds.Y + 2))
        End If
    End Sub

    Private Sub RefreshTimerState(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' AndAlso binds tighter than OrElse, so this reads as checked and Missions is Nothing, or
        ' checked and the count is 0. Short-circuiting means Count is never read on Nothing.
        ' Unchecking shows the error once and leaves the box off.
        If GetExcludeSoldOutCheckBox().Checked AndAlso Runing.Missions Is Nothing OrElse GetExcludeSoldOutCheckBox().Checked AndAlso Runing.Missions.Count = 0 Then
            MessageBox.Show(StringDecryptor.Decrypt(-1389073223), StringDecryptor.Decrypt(-1389073076), MessageBoxButtons.OK, MessageBoxIcon.Error)
            GetExcludeSoldOutCheckBox().Checked = False
        ElseIf Not GetExcludeSoldOutCheckBox().Checked AndAlso Runing.Missions Is Nothing OrElse Not GetExcludeSoldOutCheckBox().Checked AndAlso Runing.Missions.Count = 0 Then
            Exit Sub
        Else
            Dim 任务列表定时Now As Integer
            Dim 任务列表定时next As DateTime
            Dim 任务列表时间差秒 As Integer
            Dim 没有启用定时 As DateTime
            Dim 启用定时 As DateTime
            Dim 明天定时 As DateTime
            Dim 时间差毫秒 As Integer
            If GetExcludeSoldOutCheckBox().Checked Then
                If GetHistoryListBox().Tag IsNot Nothing Then
                    任务列表定时Now = GetHistoryListBox().Tag
                    ' Tag is cleared before the redraw, so the old slot, if still in the list, is
                    ' painted without the marker.
                    GetHistoryListBox().Tag = Nothing
                    ' The list may have been regenerated shorter, so an old index is redrawn only
                    ' while it is still in range.
                    If GetHistoryListBox().Items.Count > 任务列表定时Now Then
                        DrawListItem(GetHistoryListBox(), New DrawItemEventArgs(GetHistoryListBox().CreateGraphics, GetHistoryListBox().Font, GetHistoryListBox().GetItemRectangle(任务列表定时Now), 任务列表定时Now, DrawItemState.None))
                    End If
                End If
                ' The slots are ascending, so the first whose time of day is more than one second
                ' after now is the next run. A slot less than a second away counts as passed.
                For i As Integer = 0 To GetHistoryListBox().Items.Count - 1
                    没有启用定时 = CDate(GetHistoryListBox().Items(i))
                    If 没有启用定时.TimeOfDay > Now.AddSeconds(1).TimeOfDay Then
                        GetHistoryListBox().Tag = i
                        DrawListItem(GetHistoryListBox(), New DrawItemEventArgs(GetHistoryListBox().CreateGraphics, GetHistoryListBox().Font, GetHistoryListBox().GetItemRectangle(i), i, DrawItemState.None))
                        任务列表定时next = Now
                        启用定时 = 任务列表定时next.Add(CDate(GetHistoryListBox().Items(i)).TimeOfDay - 任务列表定时next.TimeOfDay)
                        任务列表时间差秒 = (DateDiff(DateInterval.Second, 任务列表定时next, 启用定时) + 1) * 1000
                        ' Stop before setting the interval, so a running countdown does not carry
                        ' over.
                        GetRefreshTimer().Stop()
                        GetRefreshTimer().Interval = 任务列表时间差秒
                        GetRefreshTimer().Start()
                        Runing.Mform.GetTimerStatusLabel().Image = ImageResources.闹钟
                        Runing.Mform.GetTimerStatusLabel().Text = StringDecryptor.Decrypt(-1389073027)
                        Runing.Mform.GetTimerStatusLabel().ToolTipText = StringDecryptor.Decrypt(-1389041639) & GetHistoryListBox().Items(i)
                        Runing.Mform.GetTimerMenuItem().Text = StringDecryptor.Decrypt(-1389073027)
                        Exit Sub
                    End If
                Next
                ' When every slot today has passed, the first slot tomorrow is used. For example,
                ' at 23:50 with a 00:00 first slot: (600 + 1) * 1000 = 601,000 ms. An empty list
                ' arms nothing and leaves the timer as it was.
                If GetHistoryListBox().Items.Count > 0 Then
                    GetHistoryListBox().Tag = 0
                    DrawListItem(GetHistoryListBox(), New DrawItemEventArgs(GetHistoryListBox().CreateGraphics, GetHistoryListBox().Font, GetHistoryListBox().GetItemRectangle(0), 0, DrawItemState.None))
                    任务列表定时next = Now
                    明天定时 = CDate(任务列表定时next.AddDays(1).Date & StringDecryptor.Decrypt(-1389069994) & GetHistoryListBox().Items(0))
                    时间差毫秒 = (DateDiff(DateInterval.Second, 任务列表定时next, 明天定时) + 1) * 1000
                    GetRefreshTimer().Stop()
                    GetRefreshTimer().Interval = 时间差毫秒
                    GetRefreshTimer().Start()
                    Runing.Mform.GetTimerStatusLabel().Image = ImageResources.闹钟
                    Runing.Mform.GetTimerStatusLabel().Text = StringDecryptor.Decrypt(-1389073027)
                    Runing.Mform.GetTimerStatusLabel().ToolTipText = StringDecryptor.Decrypt(-1389041639) & GetHistoryListBox().Items(0)
                    Runing.Mform.GetTimerMenuItem().Text = StringDecryptor.Decrypt(-1389073027)
                End If
            Else
                ' Unchecked with missions present stops timing through Runing.StopTiming and
                ' removes the marker.
                Runing.StopTiming()
                If GetHistoryListBox().Tag IsNot Nothing Then
                    任务列表定时Now = GetHistoryListBox().Tag
                    GetHistoryListBox().Tag = Nothing
                    If GetHistoryListBox().Items.Count > 0 Then
                        ' The stored index can be past the end of a shorter list. GetItemRectangle
                        ' then throws, and the failure is ignored so that unchecking still
                        ' completes.
                        Try
                            DrawListItem(GetHistoryListBox(), New DrawItemEventArgs(GetHistoryListBox().CreateGraphics, GetHistoryListBox().Font, GetHistoryListBox().GetItemRectangle(任务列表定时Now), 任务列表定时Now, DrawItemState.None))
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub UpdateClearMenuEnabled(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        清除RToolStripMenuItem.Enabled = GetHistoryListBox().SelectedIndex >= 0
    End Sub

    Private Sub OnTimerTick(ByVal 发件人 As System.Object, ByVal E As System.EventArgs)
        ' Tasks run first. The timer is then stopped so it acts as a one-shot, and
        ' RefreshTimerState arms it for the next slot, which moves to tomorrow after the day's
        ' last one.
        Runing.RunTasks()
        GetRefreshTimer().Stop()
        RefreshTimerState(Nothing, Nothing)
    End Sub

    Private Sub ClearAllListItems(ByVal 发件人 As System.Object, ByVal E As System.EventArgs) Handles 清除RToolStripMenuItem.Click
        ' SelectedIndices is re-read after each removal because indices shift. Removing index 0
        ' repeatedly ends once no selection is left.
        While GetHistoryListBox().SelectedIndices.Count <> 0
            GetHistoryListBox().Items.RemoveAt(GetHistoryListBox().SelectedIndices(0)) '从第一个开始按数量删除
        End While
    End Sub

    Private Sub OpenHomepageLink(ByVal 发件人 As System.Object, ByVal E As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Process.Start passes the decrypted string to the shell to open.
        Process.Start(StringDecryptor.Decrypt(-1389041652))
    End Sub

    Private Shared Sub LoadSiteCategories(ByVal 参数 As Object)
        ' The Object argument is converted with CStr before being passed to Runing.获取网站分类.
        Runing.获取网站分类(CStr(参数))
    End Sub

End Class

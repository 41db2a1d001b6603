' A Windows Forms user control that configures collection tasks. It connects several tree views,
' menus and inputs to the shared `Runing` state. Its tree handlers copy the selected node's path
' and tag into text boxes. Whenever `Runing.UserEdit` is False, each change adds a field key once
' to `Runing.EditValue` and re-sorts that list. Four trees are owner-drawn with indentation, icons
' and selection markers. Refetching starts a background thread that passes the selected storage
' node's text to `Runing.获取网站分类`. The split button's text, image and `Tag` switch between add mode
' (`Tag` Nothing) and edit mode (`Tag` 0).
Imports System.Threading
Partial Public Class 采集
    Inherits System.Windows.Forms.UserControl

    Public WithEvents 点击数下限NumericUpDown As System.Windows.Forms.NumericUpDown
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label

#Region "声明事件"
    ''' <summary>
    ''' Clears the rule tree first, then either offers to delete the selected storage entry or
    ''' reloads categories for it. Deleting removes the entry from `Runing.AppInfo.DataBases`, saves
    ''' it and removes the tree node.
    ''' </summary>
    Private Sub OnRefetchClick(sender As Object, e As EventArgs) Handles 重新获取RToolStripMenuItem.Click
        '先清除节点
        GetRuleTree().Nodes.Clear()
        ' `公共.Databases` is a comma-separated list. For example, "A,B" gives ["A","B"]. Selecting
        ' "A" then starts a fetch, while selecting "C" leads to the delete prompt.
        Dim databaseNames As New List(Of String)
        databaseNames.AddRange(公共.Databases.Split(","c))
        Dim selectedName As String
        selectedName = 我的网站TreeView.SelectedNode.Text
        ' The "新建仓库任务" node is offered for deletion only while `DataBasesCount` is above zero.
        ' Otherwise it falls through to the fetch below.
        If selectedName = "新建仓库任务" AndAlso CInt(公共.DataBasesCount) > 0 Then
            If MessageBox.Show("你确定要删除仓库「" & 我的网站TreeView.SelectedNode.Text & "」吗？", "重要询问", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                Runing.AppInfo.DataBases.Remove(我的网站TreeView.SelectedNode.Text)
                Runing.AppInfo.Save()
                我的网站TreeView.Nodes.Remove(我的网站TreeView.SelectedNode)
            End If
            我的网站TreeView.SelectedNode = Nothing
        Else
            If selectedName <> "新建仓库任务" Then
                ' A name that is absent from `公共.Databases` is never fetched. The user can only
                ' delete it, and the method returns either way.
                If databaseNames.Contains(selectedName) = False Then
                    If MessageBox.Show("你确定要删除仓库「" & 我的网站TreeView.SelectedNode.Text & "」吗？", "重要询问", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                        Runing.AppInfo.DataBases.Remove(我的网站TreeView.SelectedNode.Text)
                        Runing.AppInfo.Save()
                        我的网站TreeView.Nodes.Remove(我的网站TreeView.SelectedNode)
                    End If

                    我的网站TreeView.SelectedNode = Nothing
                    Exit Sub

                End If
            End If
            ' The fetch runs on a new thread so the UI stays responsive. The node text is passed
            ' as the thread's start argument.
            GetThreadLabel().Visible = True
            Dim loader As New Thread(AddressOf FetchCategories)
            loader.Start(我的网站TreeView.SelectedNode.Text)
        End If
    End Sub

    ''' <summary>
    ''' OnRefetchClick reads SelectedNode.Text without a null check, so this item is enabled
    ''' only while a storage node is selected.
    ''' </summary>
    Private Shared Sub FetchCategories(ByVal nodeText As Object)
        ' The thread start delivers its argument as Object, so it is converted back to the node
        ' text here. The call runs off the UI thread.
        Runing.获取网站分类(CStr(nodeText))
    End Sub

    ''' <summary>
    ''' Opening fires before every display, so the item's state is rechecked each time. `Is Nothing
    ''' = False` evaluates left to right, so it means "a node is selected".
    ''' </summary>
    Private Sub UpdateRetryMenuEnabled(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip3.Opening
        重新获取RToolStripMenuItem.Enabled = 我的网站TreeView.SelectedNode Is Nothing = False
    End Sub

    Private Sub OnSiteNodeSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles 采集栏目TreeView.AfterSelect
        '修改仓库
        ' With site index 2, root nodes act only as groups: selecting one expands it and clears
        ' both path fields instead of choosing it.
        If 采集网站ComboBox.SelectedIndex = 2 AndAlso e.Node.Parent Is Nothing Then
            e.Node.Expand()
            GetSiteTree().SelectedNode = Nothing
            GetFilterTextBox().Text = String.Empty
            GetConfigTextBox().Text = String.Empty
            Exit Sub
        End If

        ' The filter box gets the node's full path. The config box prefixes the site combo text:
        ' site "S" with path "新闻\国内" gives "S:新闻\国内".
        GetFilterTextBox().Text = GetSiteTree().SelectedNode.FullPath
        GetConfigTextBox().Text = 采集网站ComboBox.Text & ":" & GetSiteTree().SelectedNode.FullPath
        Dim pageid As String = CStr(GetSiteTree().SelectedNode.Tag)
        ' If the node has no tag, the code walks down first children until it finds a tagged node
        ' or a leaf. That node's tag is used, and it may still be Nothing.
        If pageid Is Nothing Then
            Dim node = GetSiteTree().SelectedNode
            While node.Tag Is Nothing AndAlso node.Nodes.Count > 0
                node = node.Nodes(0)
            End While
            pageid = CStr(node.Tag)
        End If
        GetFilterTextBox().Tag = pageid


        ' Records that the storage field was changed. The `Contains` check keeps each key once,
        ' and the list is re-sorted after each addition.
        If Runing.UserEdit = False AndAlso Runing.EditValue.Contains("仓库名称") = False Then
            Runing.EditValue.Add("仓库名称")
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub ShowSelectedPath(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles 入库栏目TreeView.AfterSelect
        入库栏目TextBox.Text = GetRuleTree().SelectedNode.FullPath
        入库栏目TextBox.Tag = GetRuleTree().SelectedNode.Tag

        ' Same change tracking as for the storage field, here under the key "目标数据库".
        If Runing.UserEdit = False AndAlso Runing.EditValue.Contains("目标数据库") = False Then
            Runing.EditValue.Add("目标数据库")
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub DrawTreeNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles 采集栏目TreeView.DrawNode, 入库栏目TreeView.DrawNode, 我的网站TreeView.DrawNode

        ' Nodes with empty bounds are skipped entirely, so nothing is painted for them.
        If Not e.Bounds = Nothing Then
            ' Each tree level indents by 19 pixels. For example, a level-2 node starts drawing at
            ' `Bounds.X + 38`.
            Dim offset As Integer = (e.Node.Level * 19)
#Region "画背景"
            ' States are compared for exact equality. For example, Hot|Focused without Selected
            ' matches neither combination and falls to the plain background.
            If e.State = TreeNodeStates.Hot Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
                Using b As New Drawing2D.LinearGradientBrush(New Point(1, e.Bounds.Top + 1), New Point(1, e.Bounds.Bottom - 3), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)), p As New Pen(Color.FromArgb(255, 184, 214, 251))
                    e.Graphics.FillRectangle(b, New Rectangle(e.Bounds.X + 2, e.Bounds.Top + 2, e.Bounds.Width - 4, e.Bounds.Height - 4))
                    e.Graphics.DrawRectangle(p, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1))
                End Using
            Else
                Using back As New SolidBrush(e.Node.TreeView.BackColor)
                    e.Graphics.FillRectangle(back, e.Bounds)
                End Using
            End If
#End Region
#Region "画图标"
            ' Only nodes with children get a 16×16 glyph at the indent. The bitmap drawn depends
            ' on `IsExpanded`.
            If e.Node.Nodes.Count > 0 Then
                If e.Node.IsExpanded = True Then
                    e.Graphics.DrawImage(LocalizedResources.LoadBitmap36(), New Rectangle(New Point(e.Bounds.X + offset, e.Bounds.Y), New Size(16, 16)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
                Else
                    e.Graphics.DrawImage(LocalizedResources.LoadBitmap35(), New Rectangle(New Point(e.Bounds.X + offset, e.Bounds.Y), New Size(16, 16)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
                End If
            End If
#End Region
#Region "画文字"
            ' Selected nodes get a marker bitmap after any glyph, with the text 16 pixels further
            ' right. For a selected level-1 parent, the glyph is at X+19, the marker at X+35 and
            ' the text at X+51.
            If e.State = (TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
                e.Graphics.DrawImage(LocalizedResources.LoadBitmap37(), New Rectangle(New Point(e.Bounds.X + offset + (IIf(e.Node.Nodes.Count > 0, 16, 0)), e.Bounds.Y), New Size(16, 16)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
                e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(e.Bounds.X + (IIf(e.Node.Nodes.Count > 0, 32, 16)) + offset, e.Bounds.Y + 3))
            Else
                e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(e.Bounds.X + 16 + offset, e.Bounds.Y + 3))
            End If
#End Region
        End If
    End Sub

    ''' <summary>
    ''' Paints the task tree the same way, but without expand glyphs. Selected nodes get a stronger
    ''' bordered gradient, and a small status icon can be added per node.
    ''' </summary>
    Private Sub DrawTaskTreeNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles 网站列表TreeView.DrawNode

        If Not e.Bounds = Nothing Then
            Dim offset As Integer = (e.Node.Level * 19)
#Region "画背景"
            If e.State = TreeNodeStates.Hot Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
                Using b As New Drawing2D.LinearGradientBrush(New Point(1, e.Bounds.Top + 1), New Point(1, e.Bounds.Bottom - 3), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)), p As New Pen(Color.FromArgb(255, 184, 214, 251))
                    e.Graphics.FillRectangle(b, New Rectangle(e.Bounds.X + 2, e.Bounds.Top + 2, e.Bounds.Width - 4, e.Bounds.Height - 4))
                    e.Graphics.DrawRectangle(p, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1))
                End Using
            Else
                Using back As New SolidBrush(e.Node.TreeView.BackColor)
                    e.Graphics.FillRectangle(back, e.Bounds)
                End Using
            End If
#End Region
#Region "选中的时候画边框"
            ' For selected nodes, the row is first filled with a flat color, then a gradient inset
            ' by 2 pixels, then a darker 1-pixel border.
            If e.State = (TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
                Dim bg As New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1)
                Using b As New Drawing2D.LinearGradientBrush(New Point(1, e.Bounds.Top + 1), New Point(1, e.Bounds.Bottom - 3), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 181, 217, 254)), back As New SolidBrush(Color.FromArgb(255, 250, 251, 253)), p As New Pen(Color.FromArgb(255, 47, 123, 202))
                    e.Graphics.FillRectangle(back, bg)
                    e.Graphics.FillRectangle(b, New Rectangle(e.Bounds.X + 2, e.Bounds.Top + 2, e.Bounds.Width - 4, e.Bounds.Height - 4))
                    e.Graphics.DrawRectangle(p, bg)
                End Using
                e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(e.Bounds.X + (IIf(e.Node.Nodes.Count > 0, 32, 16)) + offset, e.Bounds.Y + 3))
            Else
                e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(e.Bounds.X + 16 + offset, e.Bounds.Y + 3))
            End If
#End Region
#Region "是否是默认的任务"
            ' `Index` is the position within the parent, so every first child also gets this icon.
            ' For other nodes the marker needs a grid row selected and the node's `Tag` to be a
            ' `List(Of Runing.AcquisitionTask)`, otherwise the cast or `Contains` throws. Icons
            ' are 16×16 source images scaled into 12×12.
            If e.Node.Index = 0 Then
                e.Graphics.DrawImage(LocalizedResources.LoadBitmap32(), New Rectangle(New Point(e.Bounds.X + offset + (IIf(e.Node.Nodes.Count > 0, 16, 0)) + 2, e.Bounds.Y + 3), New Size(12, 12)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
            ElseIf 任务列表DataGridView.SelectedRows.Count > 0 AndAlso DirectCast(e.Node.Tag, List(Of Runing.AcquisitionTask)).Contains(DirectCast(任务列表DataGridView.SelectedRows(0).Tag, Runing.AcquisitionTask)) Then
                e.Graphics.DrawImage(LocalizedResources.LoadBitmap28(), New Rectangle(New Point(e.Bounds.X + offset + (IIf(e.Node.Nodes.Count > 0, 16, 0)) + 2, e.Bounds.Y + 3), New Size(12, 12)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
            End If
#End Region
        End If
    End Sub

    ''' <summary>
    ''' Repaints only the full-width band of the task's top-level node. `Update` forces that repaint
    ''' immediately, so the marker follows row selection.
    ''' </summary>
    Private Sub InvalidateRowNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs) Handles 任务列表DataGridView.RowStateChanged
        ' Only rows carrying a task are handled, and only while the "任务列表" node is selected,
        ' since only then does the tree show per-rule markers.
        If e.Row.Tag Is Nothing OrElse 网站列表TreeView.SelectedNode Is Nothing OrElse 网站列表TreeView.SelectedNode.Name <> "任务列表" Then Exit Sub
        ' Top-level task tree nodes are keyed by the upload rule's Database, the target site.
        Dim node = 网站列表TreeView.Nodes(DirectCast(e.Row.Tag, Runing.AcquisitionTask).GetUploadRules().Database())
        网站列表TreeView.Invalidate(New Rectangle(0, node.Bounds.Y, 网站列表TreeView.Width, node.Bounds.Height))
        网站列表TreeView.Update()
    End Sub

    ''' <summary>
    ''' Expanding shifts the rows below, so the whole owner-drawn tree is invalidated.
    ''' </summary>
    Private Sub RefreshTree(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles 网站列表TreeView.BeforeExpand
        网站列表TreeView.Invalidate()
    End Sub

    ''' <summary>
    ''' Clicking the main part of `ToolStripSplitButton1` opens the drop-down of the
    ''' `GetExportSplitButton` button instead of running a separate action.
    ''' </summary>
    Private Sub OpenDropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick
        GetExportSplitButton().ShowDropDown()
    End Sub

    ''' <summary>
    ''' Switches to add mode: `Tag` becomes Nothing and the open and save items swap visibility.
    ''' Edit tracking is cleared, input panels are enabled and every row's stop column is unchecked.
    ''' </summary>
    Private Sub ResetEditState(ByVal sender As Object, ByVal e As System.EventArgs) Handles 添加新任务AToolStripMenuItem.Click
        GetExportSplitButton().Text = "停止采集"
        GetExportSplitButton().Image = GetOpenMenuItem().Image
        GetExportSplitButton().Tag = Nothing
        GetOpenMenuItem().Visible = False
        GetSaveMenuItem().Visible = True

        Runing.EditChooseMissions.Clear()
        Runing.EditValue.Clear()
        If 任务列表DataGridView.CurrentRow IsNot Nothing Then
            任务列表DataGridView.CurrentRow.Cells(1).Selected = True
        End If
        GetListPanel().Enabled = True
        GetConfigTextBox().Enabled = True
        For i As Integer = 0 To 任务列表DataGridView.Rows.Count - 1
            任务列表DataGridView.Rows(i).Cells(GetStopColumn().Name).Value = False
        Next
    End Sub
    ''' <summary>
    ''' Entering edit mode requires at least one mission. `Tag` 0 marks this mode, the opposite of
    ''' `ResetEditState`'s Nothing.
    ''' </summary>
    Private Sub StartEditMissions(ByVal sender As Object, ByVal e As System.EventArgs) Handles 修改所选任务EToolStripMenuItem.Click

        If Runing.Missions.Count = 0 Then
            MessageBox.Show("一定先添加一个任务后才能进行此操作！", "一定要有任务存在才能进行操作，要不采集干嘛？", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        GetExportSplitButton().Text = "开始采集"
        GetExportSplitButton().Image = GetSaveMenuItem().Image
        GetExportSplitButton().Tag = 0
        GetOpenMenuItem().Visible = True
        GetSaveMenuItem().Visible = False

        ' `EditValue` is cleared before `Runing.EditMissions` runs, so change tracking restarts
        ' from this point.
        Runing.EditValue.Clear()
        Runing.EditMissions()
    End Sub


    ''' <summary>
    ''' Records the value on focus so `MarkPageChanged` can compare it on LostFocus. The pair relies
    ''' on GotFocus arriving first.
    ''' </summary>
    Private Sub SaveEndPage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 结束页码NumericUpDown.GotFocus
        _endPage = 结束页码NumericUpDown.Value
    End Sub
    Private Sub MarkPageChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 结束页码NumericUpDown.LostFocus

        ' Only a real change marks the field. For example, focusing at 10 and leaving at 12 adds
        ' "结束页码", but changing 10 to 12 and back to 10 does not.
        If 结束页码NumericUpDown.Value <> _endPage Then
            If Runing.UserEdit = False AndAlso Runing.EditValue.Contains("结束页码") = False Then
                Runing.EditValue.Add("结束页码")
                Runing.EditValue.Sort()
            End If
        End If
    End Sub
#End Region


End Class

' Drives the tree, grid and menu events of the 采集 user control and paints its two owner-drawn
' trees. The context-menu handler either deletes a saved site from Runing.AppInfo.DataBases,
' saving at once, or starts a worker thread running LoadSiteCategories for the selected item.
' Selecting a site or category node copies its path and Tag into text boxes and, outside user
' editing, adds a marker to the shared Runing.EditValue list. The task grid and task tree stay in
' step: a row-state change repaints the group node that holds the row's task, and the draw handler
' marks groups containing the selected task. The reset handler clears the shared edit lists and
' unchecks every grid row.
Imports System.Drawing.Drawing2D
Imports System.Threading

Partial Class 采集
    Inherits System.Windows.Forms.UserControl

    Private Sub OnDeleteNodeClick(sender As Object, e As EventArgs) Handles 重新获取RToolStripMenuItem.Click
        ' The category tree is emptied up front, so categories from the previous site are gone
        ' whether this call ends in a deletion or in a new load.
        GetCategoryTree().Nodes.Clear()
        Dim builtInSites As New List(Of String)
        Dim siteName As String
        Dim loader As Thread
        ' BuiltInSites is comma separated and matched exactly, so "A,B" yields two names and "a"
        ' does not match "A".
        builtInSites.AddRange(公共.BuiltInSites.Split(","c))
        siteName = GetItemTree().SelectedNode.Text
        ' A special site name with UserLevel above zero may be deleted; with level zero or below,
        ' the same name falls through to the category load below.
        If siteName = StringDecryptor.Decrypt(-1389089156) AndAlso CInt(公共.UserLevel) > 0 Then
            If MessageBox.Show(StringDecryptor.Decrypt(-1389058300) & GetItemTree().SelectedNode.Text & StringDecryptor.Decrypt(-1389058249), StringDecryptor.Decrypt(-1389058260), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                ' The entry is removed and AppInfo saved before the node leaves the tree, because
                ' the node's Text is the key being removed.
                Runing.AppInfo.DataBases.Remove(GetItemTree().SelectedNode.Text)
                Runing.AppInfo.Save()
                GetItemTree().Nodes.Remove(GetItemTree().SelectedNode)
            End If
            ' Selection is cleared whether the user answered Yes or No.
            GetItemTree().SelectedNode = Nothing
        Else
            If siteName <> StringDecryptor.Decrypt(-1389089156) Then
                If Not builtInSites.Contains(siteName) Then
                    If MessageBox.Show(StringDecryptor.Decrypt(-1389058300) & GetItemTree().SelectedNode.Text & StringDecryptor.Decrypt(-1389058249), StringDecryptor.Decrypt(-1389058260), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        Runing.AppInfo.DataBases.Remove(GetItemTree().SelectedNode.Text)
                        Runing.AppInfo.Save()
                        GetItemTree().Nodes.Remove(GetItemTree().SelectedNode)
                    End If
                    GetItemTree().SelectedNode = Nothing
                    ' Exit Sub keeps a user-defined site, deleted or kept, from also starting a
                    ' category load; only built-in sites and the special name reach the thread.
                    Exit Sub
                End If
            End If
            GetProgressLabel().Visible = True
            loader = New Thread(AddressOf LoadSiteCategories)
            ' The node text is read here on the UI thread and handed to Thread.Start as the single
            ' Object argument, so LoadSiteCategories must accept one Object parameter.
            loader.Start(GetItemTree().SelectedNode.Text)
        End If
    End Sub

    ''' <summary>
    ''' Enabling the item only when a node is selected keeps OnDeleteNodeClick from reading
    ''' SelectedNode.Text on Nothing.
    ''' </summary>
    Private Sub OnContextMenuOpening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip3.Opening
        重新获取RToolStripMenuItem.Enabled = GetItemTree().SelectedNode IsNot Nothing
    End Sub

    Private Sub OnSiteTreeAfterSelect(sender As Object, e As TreeViewEventArgs)
        Dim tagValue As String
        Dim node As TreeNode
        ' In combo mode 2 the root nodes only group children: clicking one expands it, clears the
        ' selection and empties both text boxes instead of choosing it.
        If 采集网站ComboBox.SelectedIndex = 2 AndAlso e.Node.Parent Is Nothing Then
            e.Node.Expand()
            GetSiteTree().SelectedNode = Nothing
            GetFilterTextBox().Text = String.Empty
            GetCategoryTextBox().Text = String.Empty
        Else
            GetFilterTextBox().Text = GetSiteTree().SelectedNode.FullPath
            ' The category box gets the combo's text, a fixed separator from StringDecryptor and
            ' the node's full path, while the filter box gets the bare path.
            GetCategoryTextBox().Text = 采集网站ComboBox.Text & StringDecryptor.Decrypt(-1389075667) & GetSiteTree().SelectedNode.FullPath
            tagValue = CStr(GetSiteTree().SelectedNode.Tag)
            ' An untagged node borrows the Tag of its first tagged descendant along first
            ' children; for a root with no Tag whose first child has Tag "x", tagValue becomes
            ' "x", and an untagged leaf leaves it Nothing.
            If tagValue Is Nothing Then
                node = GetSiteTree().SelectedNode
                Do While node.Tag Is Nothing AndAlso node.Nodes.Count > 0
                    node = node.Nodes(0)
                Loop
                tagValue = CStr(node.Tag)
            End If
            GetFilterTextBox().Tag = tagValue
            ' The marker is added at most once and the list is re-sorted so its order does not
            ' depend on click order.
            If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389055046)) Then
                Runing.EditValue.Add(StringDecryptor.Decrypt(-1389055046))
                Runing.EditValue.Sort()
            End If
        End If
    End Sub

    Private Sub OnTaskTreeAfterSelect(sender As Object, e As TreeViewEventArgs)
        ' Path and Tag of the chosen category go to the keyword box; SelectedNode is assumed set
        ' because AfterSelect has just fired.
        GetKeywordTextBox().Text = GetCategoryTree().SelectedNode.FullPath
        GetKeywordTextBox().Tag = GetCategoryTree().SelectedNode.Tag
        If Not Runing.UserEdit AndAlso Not Runing.EditValue.Contains(StringDecryptor.Decrypt(-1389055063)) Then
            Runing.EditValue.Add(StringDecryptor.Decrypt(-1389055063))
            Runing.EditValue.Sort()
        End If
    End Sub

    Private Sub DrawSiteTreeNode(sender As Object, e As DrawTreeNodeEventArgs)
        Dim indent As Integer
        Dim hoverBrush As LinearGradientBrush
        Dim borderRect As Rectangle
        ' Nothing is painted for a node whose bounds are empty.
        If e.Bounds = Rectangle.Empty Then Exit Sub
        ' Each level indents 19 pixels, so a level-2 node starts its glyph at X+38.
        indent = e.Node.Level * 19
        ' States are compared for exact equality, so only Hot, Hot+Selected and
        ' Focused+Hot+Selected get the hover gradient; any other flag mix gets the plain tree
        ' background.
        If e.State = TreeNodeStates.Hot Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
            hoverBrush = New LinearGradientBrush(New Point(1, e.Bounds.Top + 1), New Point(1, e.Bounds.Bottom - 3), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253))
            ' The gradient fill is inset 2 pixels per side and the border is 1 pixel short in
            ' width and height so both stay inside the bounds.
            e.Graphics.FillRectangle(hoverBrush, New Rectangle(e.Bounds.X + 2, e.Bounds.Top + 2, e.Bounds.Width - 4, e.Bounds.Height - 4))
            hoverBrush.Dispose()
            borderRect = New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1)
            Using borderPen As New Pen(Color.FromArgb(255, 184, 214, 251))
                e.Graphics.DrawRectangle(borderPen, borderRect)
            End Using
        Else
            Using backBrush As New SolidBrush(e.Node.TreeView.BackColor)
                e.Graphics.FillRectangle(backBrush, e.Bounds)
            End Using
        End If
        ' Only nodes with children get an expand or collapse glyph, at the indent position.
        If e.Node.Nodes.Count > 0 Then
            If e.Node.IsExpanded Then
                e.Graphics.DrawImage(ImageResources.TreeExpandedIcon(), New Rectangle(New Point(e.Bounds.X + indent, e.Bounds.Y), New Size(16, 16)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
            Else
                e.Graphics.DrawImage(ImageResources.TreeCollapsedIcon(), New Rectangle(New Point(e.Bounds.X + indent, e.Bounds.Y), New Size(16, 16)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
            End If
        End If
        If e.State = TreeNodeStates.Selected Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
            ' The selection icon sits after the glyph and the text after the icon; a selected
            ' level-1 parent puts the icon at X+35 and the text at X+51, a selected leaf at X+19
            ' and X+35.
            e.Graphics.DrawImage(ImageResources.SelectedNodeIcon(), New Rectangle(New Point(CInt(e.Bounds.X + indent + IIf(e.Node.Nodes.Count > 0, 16, 0)), e.Bounds.Y), New Size(16, 16)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
            e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(CInt(e.Bounds.X + IIf(e.Node.Nodes.Count > 0, 32, 16) + indent), e.Bounds.Y + 3))
        Else
            e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(e.Bounds.X + 16 + indent, e.Bounds.Y + 3))
        End If
    End Sub

    Private Sub DrawTaskTreeNode(sender As Object, e As DrawTreeNodeEventArgs)
        Dim indent As Integer
        Dim hoverBrush As LinearGradientBrush
        Dim borderRect As Rectangle
        Dim selectedBrush As LinearGradientBrush
        Dim selectedRect As Rectangle
        If e.Bounds = Rectangle.Empty Then Exit Sub
        indent = e.Node.Level * 19
        If e.State = TreeNodeStates.Hot Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
            hoverBrush = New LinearGradientBrush(New Point(1, e.Bounds.Top + 1), New Point(1, e.Bounds.Bottom - 3), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253))
            e.Graphics.FillRectangle(hoverBrush, New Rectangle(e.Bounds.X + 2, e.Bounds.Top + 2, e.Bounds.Width - 4, e.Bounds.Height - 4))
            hoverBrush.Dispose()
            borderRect = New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1)
            Using borderPen As New Pen(Color.FromArgb(255, 184, 214, 251))
                e.Graphics.DrawRectangle(borderPen, borderRect)
            End Using
        Else
            Using backBrush As New SolidBrush(e.Node.TreeView.BackColor)
                e.Graphics.FillRectangle(backBrush, e.Bounds)
            End Using
        End If
        If e.State = TreeNodeStates.Selected Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Focused Or TreeNodeStates.Hot Or TreeNodeStates.Selected) Or e.State = (TreeNodeStates.Hot Or TreeNodeStates.Selected) Then
            ' Selected nodes get a stronger blue gradient and dark border over a light fill,
            ' painted after the hover pass so selection wins when both apply.
            selectedBrush = New LinearGradientBrush(New Point(1, e.Bounds.Top + 1), New Point(1, e.Bounds.Bottom - 3), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 181, 217, 254))
            selectedRect = New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1)
            Using backBrush As New SolidBrush(Color.FromArgb(255, 250, 251, 253)), borderPen As New Pen(Color.FromArgb(255, 47, 123, 202))
                e.Graphics.FillRectangle(backBrush, selectedRect)
                e.Graphics.FillRectangle(selectedBrush, New Rectangle(e.Bounds.X + 2, e.Bounds.Top + 2, e.Bounds.Width - 4, e.Bounds.Height - 4))
                e.Graphics.DrawRectangle(borderPen, selectedRect)
            End Using
            selectedBrush.Dispose()
            e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(CInt(e.Bounds.X + IIf(e.Node.Nodes.Count > 0, 32, 16) + indent), e.Bounds.Y + 3))
        Else
            e.Graphics.DrawString(e.Node.Text, e.Node.TreeView.Font, Brushes.Black, New Point(e.Bounds.X + 16 + indent, e.Bounds.Y + 3))
        End If
        ' Index is the position within the parent's collection, so the first child at every level
        ' gets the all-tasks icon.
        If e.Node.Index = 0 Then
            e.Graphics.DrawImage(ImageResources.AllTasksIcon(), New Rectangle(New Point(CInt(e.Bounds.X + indent + IIf(e.Node.Nodes.Count > 0, 16, 0) + 2), e.Bounds.Y + 3), New Size(12, 12)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
        Else
            ' Other nodes carry a List(Of Runing.AcquisitionTask) in Tag; the running icon shows
            ' when that list holds the task of the first selected grid row.
            If GetTaskGrid().SelectedRows.Count > 0 AndAlso DirectCast(e.Node.Tag, List(Of Runing.AcquisitionTask)).Contains(DirectCast(GetTaskGrid().SelectedRows(0).Tag, Runing.AcquisitionTask)) Then
                e.Graphics.DrawImage(ImageResources.RunningTaskIcon(), New Rectangle(New Point(CInt(e.Bounds.X + indent + IIf(e.Node.Nodes.Count > 0, 16, 0) + 2), e.Bounds.Y + 3), New Size(12, 12)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
            End If
        End If
    End Sub

    Private Sub OnTaskRowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs)
        Dim node As TreeNode
        ' Only when the task tree's selected node has a particular name does a row change trigger
        ' a repaint.
        If e.Row.Tag IsNot Nothing AndAlso GetTaskTree().SelectedNode IsNot Nothing AndAlso GetTaskTree().SelectedNode.Name = StringDecryptor.Decrypt(-1389054014) Then
            ' Nodes(name) looks the node up by key, using the group name of the row's task.
            node = GetTaskTree().Nodes(DirectCast(e.Row.Tag, Runing.AcquisitionTask).GetGroup().GetName())
            ' Just the full-width strip of that one node is invalidated and Update paints it at
            ' once, so its icon follows the grid selection without redrawing the whole tree.
            GetTaskTree().Invalidate(New Rectangle(0, node.Bounds.Y, GetTaskTree().Width, node.Bounds.Height))
            GetTaskTree().Update()
        End If
    End Sub

    Private Sub OnTreeBeforeExpand(sender As Object, e As TreeViewCancelEventArgs)
        ' The whole tree is invalidated before expanding so icons and offsets of shifted nodes are
        ' redrawn.
        GetTaskTree().Invalidate()
    End Sub

    Private Sub OnDropDownClick(sender As Object, e As EventArgs)
        GetExportSplitButton().ShowDropDown()
    End Sub

    Private Sub OnResetClick(sender As Object, e As EventArgs)
        ' Reset restores the split button's fixed text, takes its image from the file menu item
        ' and clears its Tag, then swaps which menu item is visible.
        GetExportSplitButton().Text = StringDecryptor.Decrypt(-1389060142)
        GetExportSplitButton().Image = GetFileMenuItem().Image
        GetExportSplitButton().Tag = Nothing
        GetFileMenuItem().Visible = False
        GetViewMenuItem().Visible = True
        ' Both shared edit lists are cleared, so markers added by the select handlers start again
        ' from empty.
        Runing.EditChooseMissions.Clear()
        Runing.EditValue.Clear()
        If GetTaskGrid().CurrentRow IsNot Nothing Then
            ' Selecting cell 1 of the current row moves focus off any checkbox cell before the
            ' loop below clears the checks.
            GetTaskGrid().CurrentRow.Cells(1).Selected = True
        End If
        GetFooterPanel().Enabled = True
        GetCategoryTextBox().Enabled = True
        ' Every row's checkbox column, named by a fixed string, is set to False, leaving no task
        ' chosen.
        For i As Integer = 0 To GetTaskGrid().Rows.Count - 1
            GetTaskGrid().Rows(i).Cells(StringDecryptor.Decrypt(-1389097504)).Value = False
        Next
    End Sub

End Class

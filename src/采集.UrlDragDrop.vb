' Lets the user drop URLs onto 通用采集表ListBox, either as text or as .txt files with one URL per
' line. HandleDragEnter must grant the Copy effect before HandleDragDrop runs. HandleDragDrop
' normalises each line and validates it as a URI. It then appends new entries to the list from
' GetKeywordListBox, sets 结束页码NumericUpDown to the item count and records 采集任务 in
' Runing.EditValue.
Imports System.IO

Partial Public Class 采集
    Inherits UserControl

#Region "已更改事件"
    Private Sub HandleDragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles 通用采集表ListBox.DragDrop
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim value As String = e.Data.GetData(DataFormats.Text).ToString
            ' Each piece is trimmed before use, so leftover line-break characters and blank lines
            ' never reach the list.
            Dim lines = value.Split(vbCrLf)
            For Each line As String In lines
                If line.Trim.Length = 0 Then Continue For
                Dim url As String = line.Trim
                If Not System.Text.RegularExpressions.Regex.IsMatch(url, "^\w+://") Then url = "http://" & url
                Try
                    ' An unparsable string makes the Uri constructor throw, and the empty Catch
                    ' skips that line; hosts of type Unknown are skipped as well.
                    Dim parsedUri As New Uri(url)
                    If parsedUri.HostNameType = UriHostNameType.Unknown Then Continue For
                    If GetKeywordListBox().Items.Contains(url) = False Then
                        GetKeywordListBox().Items.Add(url)
                    End If
                    ' This runs for every valid line, duplicates included, so the end value
                    ' follows the current item count.
                    Me.结束页码NumericUpDown.Value = GetKeywordListBox().Items.Count
                    ' The task name is added only while Runing.UserEdit is False and only if
                    ' absent, then the list is re-sorted.
                    If Runing.UserEdit = False AndAlso Runing.EditValue.Contains("采集任务") = False Then
                        Runing.EditValue.Add("采集任务")
                        Runing.EditValue.Sort()
                    End If
                Catch ex As Exception

                End Try
            Next
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
            ' This is set only when a URL is actually added, so the count and task flag below are
            ' updated once after all files.
            Dim added As Boolean
            For Each file As String In files
                If Path.GetExtension(file).ToLower <> ".txt" Then Continue For
                Dim lines = 公共.ReadFileContent(file).Split(vbCrLf)
                For Each line As String In lines
                    If line.Trim.Length = 0 Then Continue For
                    Dim url As String = line.Trim
                    If Not System.Text.RegularExpressions.Regex.IsMatch(url, "^\w+://") Then url = "http://" & url
                    Try
                        Dim parsedUri As New Uri(url)
                        If parsedUri.HostNameType = UriHostNameType.Unknown Then Continue For
                        If GetKeywordListBox().Items.Contains(url) = False Then
                            GetKeywordListBox().Items.Add(url)
                            added = True
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Next
            If added Then
                Me.结束页码NumericUpDown.Value = GetKeywordListBox().Items.Count
                If Runing.UserEdit = False AndAlso Runing.EditValue.Contains("采集任务") = False Then
                    Runing.EditValue.Add("采集任务")
                    Runing.EditValue.Sort()
                End If
            End If
        End If
    End Sub

    Private Sub HandleDragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles 通用采集表ListBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
            ' Only the first file's extension decides here; without Copy the drop is refused.
            If Path.GetExtension(files(0)).ToLower = ".txt" Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

#End Region
End Class

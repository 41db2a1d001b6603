' Builds DataTables from JSON arrays of objects, fills the collector form's controls from the
' acquisition tasks in EditChooseMissions, tests whether a URL appears in the system hosts file,
' relays form messages and makes MD5 hex digests. EditMissions writes the first task's settings
' into the controls, then compares each later task against what the controls now show, blanking a
' control or putting a check source into state 2 where the tasks disagree. The form ends up
' showing only the values the tasks share. UserEdit is True while this runs and False afterwards.
' FindNode resolves separator-joined paths through tree node keys for both the rule tree and the
' site tree.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Partial Public Module Runing
#Region "转Datatable"
    ''' <summary>
    ''' 将Json序列转换为Datatable
    ''' </summary>
    ''' <param name="JsonStr">Json序列</param>
    Public Function JsonToDataTable(ByVal JsonStr As String) As DataTable
        ' Only an ArrayList at the top level of the parsed JSON gives a table; any other shape,
        ' such as a single object, returns Nothing.
        Dim Serializer As New JsonParser(JsonStr), Jsonstre = Serializer.Deserialize, Dttable As DataTable
        If Jsonstre.GetType Is GetType(ArrayList) Then
            Dim jsonarr As ArrayList = DirectCast(Jsonstre, ArrayList)
            If jsonarr.Count = 0 Then Return Nothing
            Dttable = New DataTable()
            ' Columns come from the keys of the first element alone, so every later element may
            ' only use keys the first one has; an unknown key has no column to write to.
            For Each D As DictionaryEntry In jsonarr(0)
                Dttable.Columns.Add(D.Key)
            Next
            Dim i As Int32 = 0
            For i = 0 To jsonarr.Count - 1
                ' Each element is cast to Hashtable, so an array holding anything other than JSON
                ' objects throws here.
                Dim jsonhashtable As Hashtable = jsonarr(i)
                Dim dr As DataRow = Dttable.NewRow()
                For Each D As DictionaryEntry In jsonhashtable
                    dr.Item(D.Key) = D.Value
                Next
                Dttable.Rows.Add(dr)
            Next
            Return Dttable
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Same conversion for a list that is already parsed; an empty list returns Nothing, not an
    ''' empty table.
    ''' </summary>
    Public Function JsonToDataTable(ByVal jsonarr As ArrayList) As DataTable
        Dim Dttable As DataTable
        If jsonarr.Count = 0 Then Return Nothing
        Dttable = New DataTable()
        For Each D As DictionaryEntry In jsonarr(0)
            Dttable.Columns.Add(D.Key)
        Next
        Dim i As Int32 = 0
        For i = 0 To jsonarr.Count - 1
            Dim jsonhashtable As Hashtable = jsonarr(i)
            Dim dr As DataRow = Dttable.NewRow()
            For Each D As DictionaryEntry In jsonhashtable
                dr.Item(D.Key) = D.Value
            Next
            Dttable.Rows.Add(dr)
        Next
        Return Dttable
    End Function

#End Region

#Region "编辑当前选中的任务信息"
    Public Sub EditMissions()
        ' False while the first task is handled, so that task's values are written
        ' unconditionally; from the second task on, each value is compared with what the controls
        ' already hold.
        Dim notFirst As Boolean
        UserEdit = True
        If EditChooseMissions Is Nothing Then EditChooseMissions = New List(Of AcquisitionTask)
        If EditChooseMissions.Count > 0 Then
            ' Holds marker strings ("最低价", "任务", "补充分类") for groups of controls that must not be
            ' set again by later tasks.
            Dim userarr As New List(Of String)
            ' The list panel and config box stay editable only when exactly one task is selected.
            _collector.GetListPanel().Enabled = EditChooseMissions.Count = 1
            _collector.GetConfigTextBox().Enabled = EditChooseMissions.Count = 1
            _collector.GetRuleTree().SelectedNode = Nothing
            For Each our As AcquisitionTask In EditChooseMissions
                With _collector
                    ' Same pattern for each setting: if a later task differs from the control, the
                    ' control is blanked, otherwise it takes the task's value. Example: pages 5
                    ' and 5 leave 5 shown; 5 then 8 blanks the box.
                    If notFirst AndAlso our.GetPage().Y <> .结束页码NumericUpDown.Value Then .结束页码NumericUpDown.ResetText() Else .结束页码NumericUpDown.Value = our.GetPage().Y
                    If notFirst AndAlso our.GetRatePage() <> .GetPageSizeUpDown().Value Then .GetPageSizeUpDown().ResetText() Else .GetPageSizeUpDown().Value = our.GetRatePage()
                    ' A check state of 1 means the task has a non-empty picture location and 0
                    ' means it has none; 2 is set when a later task disagrees with the current
                    ' state.
                    If notFirst AndAlso .GetPrimarySource().GetCheckState() <> IIf(our.GetPicLocation().Length > 0, 1, 0) Then .GetPrimarySource().SetCheckState(2) Else .GetPrimarySource().SetCheckState(IIf(our.GetPicLocation().Length > 0, 1, 0))
                    If notFirst AndAlso .GetQuaternarySource().GetCheckState() <> IIf(our.GetUploadRules().PseudoStaticImageLink, 1, 0) Then .GetQuaternarySource().SetCheckState(2) Else .GetQuaternarySource().SetCheckState(IIf(our.GetUploadRules().PseudoStaticImageLink, 1, 0))
                    If notFirst AndAlso .GetFifthSource().GetCheckState() <> IIf(our.GetUploadRules().LitPicName.Length > 0, 1, 0) Then .GetFifthSource().SetCheckState(2) Else .GetFifthSource().SetCheckState(IIf(our.GetUploadRules().LitPicName.Length > 0, 1, 0))
                    ' The current bounds are joined as "low-high", for example "10-200", and
                    ' compared with the task's Click string, which uses the same form.
                    Dim clickstr As String = .点击数下限NumericUpDown.Value & "-" & .点击数上限NumericUpDown.Value
                    If notFirst AndAlso our.GetUploadRules().Click <> clickstr Then
                        .点击数下限NumericUpDown.ResetText() : .点击数上限NumericUpDown.ResetText()
                    Else
                        ' The task's Click must hold two integers around a "-"; anything else
                        ' fails in Split indexing or CInt.
                        Dim bounds() As String = our.GetUploadRules().Click.Split("-"c)
                        .点击数下限NumericUpDown.Value = CInt(bounds(0)) : .点击数上限NumericUpDown.Value = CInt(bounds(1))
                    End If
                    clickstr = .喜欢数下限NumericUpDown.Value & "-" & .喜欢数上限NumericUpDown.Value
                    If notFirst AndAlso our.GetUploadRules().LikeNum <> clickstr Then
                        .喜欢数下限NumericUpDown.ResetText() : .喜欢数上限NumericUpDown.ResetText()
                    Else
                        Dim bounds() As String = our.GetUploadRules().LikeNum.Split("-"c)
                        .喜欢数下限NumericUpDown.Value = CInt(bounds(0)) : .喜欢数上限NumericUpDown.Value = CInt(bounds(1))
                    End If
                    ' Only tasks whose LitPicName is a key in AppInfo.ThumbnailCases touch these
                    ' two boxes: X goes to the retry box and Y to the delay box.
                    If AppInfo.ThumbnailCases.ContainsKey(our.GetUploadRules().LitPicName) Then
                        Dim thumbSize As Point = AppInfo.ThumbnailCases(our.GetUploadRules().LitPicName).GetScreenInfo()
                        If notFirst AndAlso .GetRetryUpDown().Value <> thumbSize.X Then
                            .GetRetryUpDown().ResetText()
                            ' Once any task differs, "最低价" is recorded and no later task writes
                            ' either box again.
                            If Not userarr.Contains("最低价") Then userarr.Add("最低价")
                        Else
                            If Not userarr.Contains("最低价") Then
                                If .GetDelayUpDown().Value = 0 Then
                                    .GetRetryUpDown().Value = 1
                                End If
                                .GetRetryUpDown().Value = thumbSize.X
                            End If
                        End If
                        If notFirst AndAlso .GetDelayUpDown().Value <> thumbSize.Y Then
                            .GetDelayUpDown().ResetText()

                            If Not userarr.Contains("最低价") Then userarr.Add("最低价")
                        Else

                            If Not userarr.Contains("最低价") Then
                                If .GetRetryUpDown().Value = 0 Then
                                    .GetDelayUpDown().Value = 1
                                End If
                                .GetDelayUpDown().Value = thumbSize.Y
                            End If
                        End If
                    End If
                    If notFirst AndAlso .GetTertiarySource().GetCheckState() <> IIf(our.GetUploadRules().TagName.Length > 0, 1, 0) Then .GetTertiarySource().SetCheckState(2) Else .GetTertiarySource().SetCheckState(IIf(our.GetUploadRules().TagName.Length > 0, 1, 0))
                    If notFirst AndAlso .GetSecondarySource().GetCheckState() <> IIf(our.GetUploadRules().PseTitle, 1, 0) Then .GetSecondarySource().SetCheckState(2) Else .GetSecondarySource().SetCheckState(IIf(our.GetUploadRules().PseTitle, 1, 0))
                    ' On a Database mismatch, the chapter selection is dropped, the rule tree is
                    ' emptied and the keyword box is reset with Tag "new". After that SelectedNode
                    ' is Nothing, so later tasks fall to the else branch, and "任务" stops them
                    ' reselecting.
                    If notFirst AndAlso .GetChapterTree().SelectedNode IsNot Nothing AndAlso .GetChapterTree().SelectedNode.Text <> our.GetUploadRules().Database Then
                        .GetChapterTree().SelectedNode = Nothing : .GetRuleTree().Nodes.Clear() : .GetKeywordTextBox().Text = String.Empty : .GetKeywordTextBox().Tag = "new"
                    Else
                        If Not userarr.Contains("任务") Then
                            ' Selects the node by key; a key that is not present yields Nothing.
                            .GetChapterTree().SelectedNode = .GetChapterTree().Nodes(our.GetUploadRules().Database)
                            If Not userarr.Contains("任务") Then userarr.Add("任务")
                        End If
                    End If
                    If .GetChapterTree().SelectedNode IsNot Nothing Then

                        ' Compares the rule node's full path with TypeName, using the same rule as
                        ' the chapter tree and the "补充分类" marker.
                        If notFirst AndAlso .GetRuleTree().SelectedNode IsNot Nothing AndAlso .GetRuleTree().SelectedNode.FullPath <> our.GetUploadRules().TypeName Then
                            .GetRuleTree().SelectedNode = Nothing : .GetKeywordTextBox().Text = String.Empty : .GetKeywordTextBox().Tag = "new"
                        Else
                            If Not userarr.Contains("补充分类") Then
                                ' An unresolved TypeName clears the selection and warns the user,
                                ' but does not add the marker, so the next task tries again.
                                Dim ruleNode = FindNode(our.GetUploadRules().TypeName, .GetRuleTree().Nodes)
                                If ruleNode IsNot Nothing Then
                                    .GetRuleTree().SelectedNode = ruleNode
                                    If Not userarr.Contains("补充分类") Then userarr.Add("补充分类")
                                Else
                                    .GetRuleTree().SelectedNode = Nothing
                                    MessageBox.Show("错误：有分类没有找到，不能选中", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            End If
                        End If
                    End If
                    ' Only a single selection loads the website, its tree, its keyword list, its
                    ' site node and its caption. With several tasks, the site tree, filter and
                    ' config box are cleared on every pass.
                    If EditChooseMissions.Count = 1 Then
                        .采集网站ComboBox.SelectedItem = our.GetWebsite()
                        Select Case our.GetWebsite()
                            Case "逛统计"
                                ' The Guang tree is built only when GuangClassify is still unset
                                ' and category data exists, whereas the Aitaobao tree is rebuilt
                                ' on each call.
                                If GuangClassify Is Nothing AndAlso _categories.GuangClassify IsNot Nothing Then
                                    BuildGuangTree(_categories.GuangClassify, False)
                                End If
                            Case "爱淘宝"
                                BuildAitaobaoTree(_categories.AitaobaoClassify, False)
                            Case "指定"
                                .GetKeywordListBox().Items.Clear()
                                ' For "指定" tasks the keyword list is replaced by the task's
                                ' URLAcquisition entries.
                                .GetKeywordListBox().Items.AddRange(our.URLAcquisition.ToArray)

                        End Select
                        If .GetSiteTree().Nodes.Count > 0 Then
                            Dim siteNode = FindNode(our.GetCaseName(), .GetSiteTree().Nodes)
                            If siteNode IsNot Nothing Then
                                .GetSiteTree().SelectedNode = siteNode
                            Else
                                .GetSiteTree().SelectedNode = Nothing
                            End If
                        End If
                        .GetConfigTextBox().Text = our.GetCaption()
                    Else
                        .GetSiteTree().Nodes.Clear()
                        .GetFilterTextBox().Text = String.Empty
                        .GetConfigTextBox().Text = String.Empty
                    End If
                End With
                notFirst = True
            Next
        Else
            ' With no task selected, every control returns to its default and the keyword box is
            ' tagged "new".
            With _collector
                .结束页码NumericUpDown.Value = 1
                .GetPrimarySource().SetCheckState(0)
                .GetTertiarySource().SetCheckState(0)
                .GetSecondarySource().SetCheckState(0)
                .GetQuaternarySource().SetCheckState(0)
                .GetFifthSource().SetCheckState(0)
                .GetRetryUpDown().Value = 0
                .GetDelayUpDown().Value = 0
                .GetPageSizeUpDown().Value = 0
                .GetChapterTree().SelectedNode = Nothing
                .GetSiteTree().SelectedNode = Nothing
                .GetSiteTree().CollapseAll()
                .GetFilterTextBox().Text = String.Empty
                .GetRuleTree().Nodes.Clear()
                .GetKeywordTextBox().Text = String.Empty : .GetKeywordTextBox().Tag = "new"
                .GetConfigTextBox().Text = String.Empty
            End With
        End If
        UserEdit = False
    End Sub
    ''' <summary>
    ''' 目录树选择
    ''' </summary>
    Private Function FindNode(ByVal e As String, ByVal tns As TreeNodeCollection) As TreeNode
        ' The path is split on the rule tree's PathSeparator even when searching the site tree.
        ' The first segment is looked up by node key (Name, not Text), and the rest is searched
        ' recursively among that node's children. Example with separator "\": "A\B\C" finds A,
        ' then "B\C" in A.Nodes, then "C". A missing segment, or a non-final segment with no
        ' children, returns Nothing.
        Dim filenamepr As New List(Of String)
        filenamepr.AddRange(e.Split(_collector.GetRuleTree().PathSeparator))
        If tns.ContainsKey(filenamepr(0)) Then
            If filenamepr.Count = 1 Then
                Return tns(filenamepr(0))
            ElseIf tns(filenamepr(0)).Nodes.Count > 0 Then
                Dim removeitem As String = filenamepr(0)
                filenamepr.RemoveAt(0)
                Return FindNode(Join(filenamepr.ToArray, _collector.GetRuleTree().PathSeparator), tns(removeitem).Nodes)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
#End Region
    ''' <summary>
    ''' 判断域名是否被解析
    ''' </summary>
    Public Function DomainNameRedirection(ByVal url As String) As Boolean
        Try
            ' Builds the path to drivers\etc\hosts under the system folder, adding a backslash
            ' only when the folder path lacks one.
            Dim hostpath As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
            hostpath &= IIf(hostpath.Substring(hostpath.Length - 1, 1) = "\", String.Empty, "\") & "drivers\etc\hosts"
            If System.IO.File.Exists(hostpath) Then
                Dim sr As New StreamReader(hostpath, Encoding.Default)
                Dim hostfilestr As String = sr.ReadToEnd, hostfile() As String
                sr.Close()
                ' When 免域名 converts to 0 and the url is not "about_blank", the file is searched
                ' line by line. Any line containing "#" anywhere is skipped, so commented entries
                ' and entries with trailing comments never match.
                If CInt(免域名) = 0 AndAlso url <> "about_blank" Then
                    hostfile = hostfilestr.Split(vbNewLine)
                    For i As Int32 = 0 To UBound(hostfile)
                        If Not hostfile(i).Contains("#") Then
                            ' A line matches on the full url, on its authority (host and port), or
                            ' on the url without a trailing "/". Since lines with "#" were
                            ' skipped, the value returned here is True.
                            If hostfile(i).Contains(url) OrElse hostfile(i).Contains(New Uri(url).Authority) OrElse IIf(url.Substring(url.Length - 1, 1) = "/", hostfile(i).Contains(url.Substring(0, url.Length - 1)), False) Then Return hostfile(i).Contains("#") = False
                        End If
                    Next
                    Return False
                Else
                    ' In this branch the whole text is searched, including commented lines.
                    Return hostfilestr.Contains(url) OrElse hostfilestr.Contains(New Uri(url).Authority) OrElse IIf(url.Substring(url.Length - 1, 1) = "/", hostfilestr.Contains(url.Substring(0, url.Length - 1)), False)
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Messages arrive as "command|argument". "SetWebToolStrip" does nothing and other commands are
    ''' ignored, while "UserClassify" shows the text after the bar; a "UserClassify" with no "|"
    ''' throws on st(1).
    ''' </summary>
    Private Sub ProcessMessage(ByVal strs As String) Handles Mform.RuningMessageCom

        Dim st = Split(strs, "|")
        Select Case st(0)
            Case "SetWebToolStrip"

            Case "UserClassify"
                ShowNotice(st(1))
        End Select
    End Sub
    ''' <summary>
    ''' Passes the text unchanged to Mform.SendMessage and returns its result.
    ''' </summary>
    Private Function ForwardMessage(ByVal strs As String) As Boolean
        Return Mform.SendMessage(strs)
    End Function
    ''' <summary>
    ''' md5计算
    ''' </summary>
    Public Function GetMd5Hash(ByVal input As String) As String
        Dim data() As Byte, sb As New System.Text.StringBuilder
        ' Hashes the UTF-8 bytes of the input. Each of the 16 bytes is written as two lowercase
        ' hex digits (byte 10 gives "0a"), so the result is always 32 characters.
        data = MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(input))
        For i As Integer = 0 To data.Length - 1
            sb.Append(data(i).ToString("x2"))
        Next
        Return sb.ToString
    End Function
 
End Module

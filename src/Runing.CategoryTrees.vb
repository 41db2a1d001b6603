' Builds the collector's rule tree from a site's category table. GetCategory picks a request path
' by the site's system type and asks Web.akm for the table. 加载网站分类, BuildCategoryTree and
' RefreshCategoryTree check that the table has rows, then pass it to the matching Set...ArcType
' builder. Each builder is recursive: it takes the rows whose parent column equals the given id,
' adds one node per row, and recurses with that row's own id. Parent id 0 marks the top level. The
' methods share _collector's tree controls and _categoryCache.
Imports cyrivel.公共
Partial Public Module Runing
    ''' <summary>
    ''' Handles a fetched category table for web. A non-empty err is shown instead of building
    ''' anything. ckey is akb with a trailing slash ensured: "a.com" becomes "a.com/", while
    ''' "a.com/" stays as it is. An empty akb makes Substring throw, and the Catch block then shows
    ''' its general message.
    ''' </summary>
    Public Sub 加载网站分类(ByVal dtb As DataTable, ByVal web As Website, Optional ByVal err As String = "")
        Try
            Dim ckey As String = web.akb & IIf(web.akb.Substring(web.akb.Length - 1, 1) <> "/", "/", String.Empty)
            ' Drops the table when the chapter tree's selected node names another site, so a late
            ' result does not fill the tree after the user has moved on. With nothing selected,
            ' building goes ahead.
            If Not _collector.GetChapterTree().SelectedNode Is Nothing AndAlso _collector.GetChapterTree().SelectedNode.Text <> ckey Then Exit Sub
            If err.Length = 0 Then
                If dtb.Rows.Count = 0 Then
                    MessageBox.Show("没有获取到此网站的分类信息，无法完成选择，请先检查网站地址是否正确，这个网站是否可正常登陆", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Removes the cache entry so that the next selection of this site fetches
                    ' again instead of reusing the empty result.
                    _categoryCache.Remove(ckey)
                    Exit Sub
                End If
                ' The recollect button is shown only for DedeCMS sites.
                _collector.GetRecollectButton().Visible = web.aki = Website.SystemType.DedeCMS
                ' Builders append under the rule tree's existing nodes, starting from parent id 0.
                ' This method does not clear the tree first. A system type not listed here adds
                ' nothing.
                Select Case web.aki
                    Case Website.SystemType.DedeCMS : SetDEDEArcType(dtb, _collector.GetRuleTree.Nodes, 0)
                    Case Website.SystemType.WordPress : SetWordPressArcType(dtb, _collector.GetRuleTree.Nodes, 0)
                    Case Website.SystemType.Fangwei : SetFangweiArcType(dtb, _collector.GetRuleTree.Nodes, 0)
                    Case Website.SystemType.DisCuz : SetDiscuzArcType(dtb, _collector.GetRuleTree.Nodes, 0)
                    Case Website.SystemType.PhpWind : SetPHPWindArcType(dtb, _collector.GetRuleTree.Nodes, 0)
                    Case Website.SystemType.Diguo : SetDiguoArcType(dtb, _collector.GetRuleTree.Nodes, 0)
                    Case Website.SystemType.PhpCMS : SetPhpCMSArcType(dtb, _collector.GetRuleTree.Nodes, 0)
                End Select
            Else
                MessageBox.Show(err, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' Hidden after both the build path and the err path. The early exits and the Catch
            ' block leave the label as it was.
            _collector.GetThreadLabel().Visible = False
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("请求网站分类数据时发生错误，请检查网址是否正确！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same dispatch on a DomCat's Dtb and Type. It skips the selected-site check and the
    ''' cache removal, and it does not clear the tree.
    ''' </summary>
    Private Sub BuildCategoryTree(ByVal e As Categorys.DomCat)
        If e.Dtb.Rows.Count = 0 Then MessageBox.Show("没有获取到此网站的分类信息，无法完成选择，请先检查网站地址是否正确，这个网站是否可正常登陆", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
        Select Case e.Type
            Case Website.SystemType.DedeCMS : SetDEDEArcType(e.Dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.WordPress : SetWordPressArcType(e.Dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.Fangwei : SetFangweiArcType(e.Dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.DisCuz : SetDiscuzArcType(e.Dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.PhpWind : SetPHPWindArcType(e.Dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.Diguo : SetDiguoArcType(e.Dtb, _collector.GetRuleTree.Nodes, 0)
        End Select
    End Sub
    Private Sub RefreshCategoryTree(ByVal sender As Object, ByVal e As System.EventArgs)
        ' g starts as Nothing, so GetCategory constructs the Website from url and hands it back
        ' through ByRef. err receives any message from that call.
        Dim g As Website = Nothing, url As String = "http://local.site.example/", err As String = String.Empty, dtb As DataTable = GetCategory(url, g, err)
        ' Clearing comes before the row check, so a failed refresh leaves the tree empty rather
        ' than stale.
        _collector.GetRuleTree.Nodes.Clear()
        ' A Nothing table covers an Err from construction, a false akc and an unlisted system
        ' type.
        If dtb Is Nothing OrElse dtb.Rows.Count = 0 Then MessageBox.Show("没有获取到此网站的分类信息，无法完成选择，请先检查网站地址是否正确，这个网站是否可正常登陆", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
        Select Case g.aki
            Case Website.SystemType.DedeCMS : SetDEDEArcType(dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.WordPress : SetWordPressArcType(dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.Fangwei : SetFangweiArcType(dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.DisCuz : SetDiscuzArcType(dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.PhpWind : SetPHPWindArcType(dtb, _collector.GetRuleTree.Nodes, 0)
            Case Website.SystemType.Diguo : SetDiguoArcType(dtb, _collector.GetRuleTree.Nodes, 0)
        End Select
    End Sub
    ''' <summary>
    ''' Recursively adds every row whose favo_id equals reid, using favo_title as the text and arcID
    ''' as the Tag. The row's arcID then becomes the next parent. For example, rows (arcID 1,
    ''' favo_id 0) and (arcID 5, favo_id 1) give node 1 at the root and node 5 under it. Rows must
    ''' form a tree: a row whose arcID equals its own favo_id recurses without end.
    ''' </summary>
    Public Sub SetDEDEArcType(ByVal dtb As DataTable, ByRef Nodes As TreeNodeCollection, ByVal reid As Integer)
        Dim adr() As DataRow
        ' reid is an Integer, so the filter is a plain numeric comparison such as "favo_id=3".
        adr = dtb.Select("favo_id=" & reid, "favo_id")
        If Not (adr Is Nothing OrElse adr.Length <= 0) Then
            For i As Integer = 0 To UBound(adr)
                Dim Rtn As New TreeNode(adr(i).Item("favo_title"))
                Rtn.Name = adr(i).Item("favo_title")
                Rtn.Tag = adr(i).Item("arcID")
                Nodes.Add(Rtn)
                SetDEDEArcType(dtb, Rtn.Nodes, adr(i).Item("arcID"))
            Next i
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Uses the same recursion with catOrder as the parent column, catID as the id and Tag, and
    ''' catName as the text. The sort still names favo_id, so the table needs that column too.
    ''' </summary>
    Public Sub SetFangweiArcType(ByVal dtb As DataTable, ByRef Nodes As TreeNodeCollection, ByVal reid As Integer)
        Dim adr() As DataRow
        adr = dtb.Select("catOrder=" & reid, "favo_id")
        If Not (adr Is Nothing OrElse adr.Length <= 0) Then
            For i As Integer = 0 To UBound(adr)
                Dim Rtn As New TreeNode(adr(i).Item("catName"))
                Rtn.Name = adr(i).Item("catName")
                Rtn.Tag = adr(i).Item("catID")
                Nodes.Add(Rtn)
                SetFangweiArcType(dtb, Rtn.Nodes, adr(i).Item("catID"))
            Next i
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Discuz rows link to their parent through fup. fid is the node's Tag and the next parent id,
    ''' and name is its text.
    ''' </summary>
    Public Sub SetDiscuzArcType(ByVal dtb As DataTable, ByRef Nodes As TreeNodeCollection, ByVal reid As Integer)
        Dim adr() As DataRow
        adr = dtb.Select("fup=" & reid, "favo_id")
        If Not (adr Is Nothing OrElse adr.Length <= 0) Then
            For i As Integer = 0 To UBound(adr)
                Dim Rtn As New TreeNode(adr(i).Item("name"))
                Rtn.Tag = adr(i).Item("fid")
                Rtn.Name = adr(i).Item("name")
                Nodes.Add(Rtn)
                SetDiscuzArcType(dtb, Rtn.Nodes, adr(i).Item("fid"))
            Next i
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Uses the same columns as SetDiscuzArcType (fup, fid, name), so both system types build the
    ''' same shape of tree.
    ''' </summary>
    Public Sub SetPHPWindArcType(ByVal dtb As DataTable, ByRef Nodes As TreeNodeCollection, ByVal reid As Integer)
        Dim adr() As DataRow
        adr = dtb.Select("fup=" & reid, "favo_id")
        If Not (adr Is Nothing OrElse adr.Length <= 0) Then
            For i As Integer = 0 To UBound(adr)
                Dim Rtn As New TreeNode(adr(i).Item("name"))
                Rtn.Tag = adr(i).Item("fid")
                Rtn.Name = adr(i).Item("name")
                Nodes.Add(Rtn)
                SetPHPWindArcType(dtb, Rtn.Nodes, adr(i).Item("fid"))
            Next i
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Diguo rows use pid as the parent, tid as the id and Tag, and typename as the text.
    ''' </summary>
    Public Sub SetDiguoArcType(ByVal dtb As DataTable, ByRef Nodes As TreeNodeCollection, ByVal reid As Integer)
        Dim adr() As DataRow
        adr = dtb.Select("pid=" & reid, "favo_id")
        If Not (adr Is Nothing OrElse adr.Length <= 0) Then
            For i As Integer = 0 To UBound(adr)
                Dim Rtn As New TreeNode(adr(i).Item("typename"))
                Rtn.Name = adr(i).Item("typename")
                Rtn.Tag = adr(i).Item("tid")
                Nodes.Add(Rtn)
                SetDiguoArcType(dtb, Rtn.Nodes, adr(i).Item("tid"))
            Next i
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Parent column favo_id, as in SetDEDEArcType, id XPath, text name.
    ''' </summary>
    Public Sub SetWordPressArcType(ByVal dtb As DataTable, ByRef Nodes As TreeNodeCollection, ByVal reid As Integer)
        Dim adr() As DataRow
        adr = dtb.Select("favo_id=" & reid, "favo_id")
        If Not (adr Is Nothing OrElse adr.Length <= 0) Then
            For i As Integer = 0 To UBound(adr)
                Dim Rtn As New TreeNode(adr(i).Item("name"))
                Rtn.Name = adr(i).Item("name")
                Rtn.Tag = adr(i).Item("XPath")
                Nodes.Add(Rtn)
                ' The XPath value becomes the next parent through the Integer parameter, so it has
                ' to convert to a number.
                SetWordPressArcType(dtb, Rtn.Nodes, adr(i).Item("XPath"))
            Next i
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' PhpCMS rows use parentid as the parent, catId as the id and Tag, and name as the text. Only
    ''' 加载网站分类 routes PhpCMS tables here.
    ''' </summary>
    Public Sub SetPhpCMSArcType(ByVal dtb As DataTable, ByRef nodes As TreeNodeCollection, ByVal reid As Integer)
        Dim adr() As DataRow
        adr = dtb.Select("parentid=" & reid, "favo_id")
        If Not (adr Is Nothing OrElse adr.Length <= 0) Then
            For i As Integer = 0 To UBound(adr)
                Dim Rtn As New TreeNode(adr(i).Item("name"))
                Rtn.Name = adr(i).Item("name")
                Rtn.Tag = adr(i).Item("catId")
                nodes.Add(Rtn)
                SetPhpCMSArcType(dtb, Rtn.Nodes, adr(i).Item("catId"))
            Next i
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns the category table for a site, creating the Website from DomainName when none is
    ''' passed in. It returns Nothing when Err is set, when akc is false or when the system type has
    ''' no path here. Each path is a system-specific page with the result of Web.akm() spliced in.
    ''' The caller reads Web and Err back through ByRef.
    ''' </summary>
    Public Function GetCategory(ByVal DomainName As String, Optional ByRef Web As Website = Nothing, Optional ByRef Err As String = Nothing) As DataTable
        If Web Is Nothing Then Web = New Website(DomainName, Err, Nothing)
        ' Err is filled by the Website constructor, so a construction message stops the request
        ' before any path is chosen.
        If Err.Length > 0 Then Return Nothing
        If Web.akc Then
            Dim obs As String = String.Empty
            Select Case Web.aki
                Case Website.SystemType.DedeCMS : obs = "/plus/carbuyaction.php?fmdo=user&dopost=getSortList" & Web.akm() & "&ChannelID=1"
                Case Website.SystemType.WordPress : obs = "/wp-admin/post.php?post=" & Web.akm() & "&action=" & Web.akm() & "edit"
                Case Website.SystemType.Fangwei : obs = "/manage.php?mod=release&extra=" & Web.akm() & "&acc=class"
                Case Website.SystemType.DisCuz : obs = "/forum.php?mod=post" & Web.akm() & "&action=newthread"
                Case Website.SystemType.PhpWind : obs = "/job.php?action=topost" & Web.akm() & "&nextUrl="
                Case Website.SystemType.Diguo : obs = "/admin" & Web.akm() & "/article_add.php"
                Case Website.SystemType.PhpCMS : obs = "/member/index.php?m=content&c=content&a=add&siteid=" & Web.akm() & "&menuid=8&pc_hash="
                Case Else : Return Nothing
            End Select
            ' The chosen path goes to Web.akm together with Err, so a failed request can report
            ' through the same ByRef string.
            Return Web.akm(obs, Err, False)
        Else
            Return Nothing
        End If
    End Function
    Private Sub ShowNotice(ByVal e As String)
        MessageBox.Show("此方法尚未完成，" & e, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Module

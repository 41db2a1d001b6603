' Turns a post's acquisition records into resized thumbnails and uploads them, creates FTP
' directories, and handles the site and category dialogs of the collector form.
' DownloadDiscuzThumbnails gives each record a thumbnail address and builds one text command per
' record. It splits the commands into batches and sends each batch through the site account. When
' a batch's reply counts as failed and FTP details are configured, it downloads, scales and
' FTP-uploads that batch itself, using MakeDir for the folders. OnCategoryNodeSelected serves
' categories from _categoryCache or _categories, or starts 获取网站分类 on a worker thread, which fills
' both stores and hands the result back to 加载网站分类 on the form's thread.
Imports System.IO
Imports System.Net

Partial Module Runing

    ''' <summary>
    ''' 下载记录的缩略图，分批提交上传命令，提交不成功时改用 FTP 本地上传
    ''' </summary>
    ''' <param name="AcqR"></param>
    ''' <remarks></remarks>
    Public Sub DownloadDiscuzThumbnails(ByVal AcqR As AcquisitionResult)

        Dim Acqindex%
        Dim RecordIndex%

        '用于下载
        Dim ImgUrl As Drawing.Bitmap
        Dim ImgSize As New Drawing.Point
        Dim NewSize As Drawing.Point
        '用于上传
        Dim progressLine%
        Dim ErrNumber% = 0
        Dim SuccNumber% = 0
        Dim useFtpFallback As Boolean = False
        '命令集合
        Dim MainCommand As Generic.List(Of Generic.List(Of String))
        Dim AddImgsToRecord As Generic.List(Of String())
        Dim CommandTest As Generic.List(Of String)
        Dim CommandPerPost As Integer
        Dim DownImageQuantity As Integer
        Dim 真正的上传地址$
        Dim ErrInfo0 As String
        ' Without a task account, a fresh Website is built from the upload rule's database, so a
        ' task with no account can still proceed.
        Dim 那个上传账号 As 公共.Website = AcqR.Task.WebInterface
        If 那个上传账号 Is Nothing Then
            那个上传账号 = New 公共.Website(AcqR.UploadRule.Database, String.Empty, Nothing) '如果已有注册账号则和Form1-添加网址 添加以一样的。。
        End If
        ' An invalid account clears every record, so nothing from this post goes on to later
        ' steps, and only a log line is written.
        If Not 那个上传账号.IsValid Then
            AcqR.Records.Clear()
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "帖子：" & AcqR.Task.Line & StringTable.io(-1793861592) & AcqR.UploadRule.Database & StringTable.io(-1793861573))
        Else
            ' The FTP fallback is armed only when the remote root, FTP password and FTP user are
            ' all non-empty.
            If 那个上传账号.Config.GetRemoteRoot.Length > 0 AndAlso 那个上传账号.Config.GetFtpPassword IsNot Nothing AndAlso 那个上传账号.Config.GetFtpPassword.Length > 0 _
                AndAlso 那个上传账号.Config.GetFtpUser IsNot Nothing AndAlso 那个上传账号.Config.GetFtpUser.Length > 0 Then
                useFtpFallback = True
            End If
            CommandTest = New Generic.List(Of String)
            真正的上传地址 = AcqR.UploadRule.MediasDir & StringTable.io(-1793861023) '临时定个主目录  以后调用配置文件
            ' This first pass gives each record that is not in ErrRecords its thumbnail address,
            ' which the command loop below reads back with GetLitPicAddress.
            For Each Rec2 As AcquisitionResult.Record In AcqR.Records
                RecordIndex = RecordIndex + 1
                If AcqR.ErrRecords.Contains(Rec2) Then
                    Continue For
                End If '获取新文件名
                Dim ImgFileName$ = GetMd5Hash(CStr(Rec2.GetTotalId()))
                ' The first four hash characters become two folder levels and the file is named by
                ' the total id, e.g. a hash starting "ab12" with id 57 gives "ab/12/57.jpg".
                ImgFileName = ImgFileName.Substring(0, 2) & "/" & ImgFileName.Substring(2, 2) & "/" & Rec2.GetTotalId() & ".jpg"
                Rec2.SetLitPicAddress(真正的上传地址 & "/" & ImgFileName)
            Next
            AddImgsToRecord = Nothing
            If useFtpFallback Then
                ' This list stays Nothing unless the fallback is armed. Every use of it must sit
                ' behind useFtpFallback.
                AddImgsToRecord = New Generic.List(Of String())
            End If
            ' Each command and its fallback entry carry the record's index in AcqR.Records, so
            ' results can later be written back to the right record.
            For Acqindex = 0 To AcqR.Records.Count - 1
                If AcqR.ErrRecords.Contains(AcqR.Records(Acqindex)) Then Continue For
                Dim Rec As AcquisitionResult.Record = AcqR.Records(Acqindex)
                ' A record gets a command only when the rule's LitPicName is a known thumbnail
                ' case, and ImgSize keeps that case's size for the later scaling step.
                If AppInfo.ThumbnailCases.ContainsKey(AcqR.UploadRule.LitPicName) Then
                    ImgSize = AppInfo.ThumbnailCases(AcqR.UploadRule.LitPicName).GetSize()
                    Dim sizePart$ = String.Empty
                    If ImgSize.X > 0 Then
                        sizePart = "^" & ImgSize.X
                    Else
                        If ImgSize.Y > 0 Then
                            sizePart = "$" & ImgSize.Y
                        End If
                    End If
                    ' Fields are joined with "$", e.g. index 3 with width limit 200 ends in
                    ' "$^200$", while a height-only limit of 150 ends in "$$150$". With no limit
                    ' the size field is empty.
                    CommandTest.Add("$" & Acqindex & "$" & Rec.GetPicUrl() & "$" & Rec.GetLitPicAddress() & "$" & sizePart & "$")
                    '添加批处理
                    If useFtpFallback Then
                        ' The entry holds index, source URL and full remote path: remote root plus
                        ' the thumbnail address with one leading "/" or "\" removed. It is added
                        ' alongside the command, so the two lists stay the same length.
                        AddImgsToRecord.Add(New String() {Acqindex, Rec.GetPicUrl(), 那个上传账号.Config.GetRemoteRoot & If(Rec.GetLitPicAddress().Substring(0, 1) = "/" OrElse _
                                                                                                           Rec.GetLitPicAddress().Substring(0, 1) = "\", Rec.GetLitPicAddress().Substring(1), Rec.GetLitPicAddress())})
                    End If
                End If
            Next
            ' DownImageQuantity is the batch size, e.g. 25 commands with a size of 10 give batches
            ' of 10, 10 and 5.
            DownImageQuantity = My.Settings.DownImageQuantity
            MainCommand = New Generic.List(Of Generic.List(Of String))
            Dim AddImgsToRecord2 As Generic.List(Of Generic.List(Of String()))
            AddImgsToRecord2 = New Generic.List(Of Generic.List(Of String()))
            ' Both lists are cut by the same counts, so batch i of MainCommand and
            ' AddImgsToRecord2(i) describe the same records in the same order.
            Do While CommandTest.Count > 0
                If CommandTest.Count <= DownImageQuantity Then
                    Dim CList As New Generic.List(Of String)
                    CList.AddRange(CommandTest.ToArray) '列表移动
                    CommandTest.Clear() '当前列表清空
                    MainCommand.Add(CList) '需要上传的用一个大数组包含
                    If useFtpFallback Then
                        Dim BList As New Generic.List(Of String())
                        BList.AddRange(AddImgsToRecord.ToArray) '列表移动
                        AddImgsToRecord.Clear() '当前列表清空
                        AddImgsToRecord2.Add(BList) '需要上传的用一个大数组包含
                    End If

                Else
                    Dim CList As New Generic.List(Of String)
                    CList.AddRange(CommandTest.GetRange(0, DownImageQuantity).ToArray) '列表移动
                    CommandTest.RemoveRange(0, DownImageQuantity) '移出已取的部分
                    MainCommand.Add(CList) '需要上传的用一个大数组包含
                    If useFtpFallback Then
                        Dim BList As New Generic.List(Of String())
                        BList.AddRange(AddImgsToRecord.GetRange(0, DownImageQuantity).ToArray) '列表移动
                        AddImgsToRecord.RemoveRange(0, DownImageQuantity) '移出已取的部分
                        AddImgsToRecord2.Add(BList) '需要上传的用一个大数组包含
                    End If
                End If

            Loop
            ' Each batch is sent as a single command: the entries joined by tabs, between two
            ' fixed strings. ErrInfo0 is reset first so a reply from an earlier batch is not
            ' reused.
            For i = 0 To MainCommand.Count - 1
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "帖子：" & AcqR.Task.Line & " 本次批量上传：" & (i + 1) & " 共上传：" & MainCommand(i).Count & "个缩略图片")
                ErrInfo0 = String.Empty
                '得到了文件名列表和服务器列表列表数组 ，可以开始上传了。。
                那个上传账号.SendCommand(StringTable.io(-1793860779) & String.Join(vbTab, MainCommand(i).ToArray) & StringTable.io(-1793907555), ErrInfo0)
                ' Both an empty reply and the one listed reply count as a failed submission.
                ' Either one switches this batch to local download and FTP upload, when it is armed.
                If useFtpFallback AndAlso (ErrInfo0.Length = 0 OrElse ErrInfo0 = StringTable.io(-1793860819)) Then
                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "帖子：" & AcqR.Task.Line & " 图片提交申请上传失败，将尝试本地上传")
                    ' progressLine starts at -1 for each fallback batch, and the value
                    ' ReportLineAt returns is passed into the next call for that batch.
                    progressLine = -1
                    '首先创建临时图片文件夹位置
                    If Not System.IO.Directory.Exists(Application.StartupPath & "\Mytemp\") Then
                        System.IO.Directory.CreateDirectory(Application.StartupPath & "\Mytemp\")
                    End If
                    Dim TmpImgUrl$ 'Http地址
                    Dim tmpRemoteUrl$ '上传后的远程地址
                    Dim DirName$
                    Dim tmpLocUrl$ '即将上传的本地图片
                    ' Element 2 is the remote file path. Its folder and that folder's parent are
                    ' both created with JustMake set, which skips the listing check, and the
                    ' result of MakeDir is not read.
                    For j = 0 To AddImgsToRecord2(i).Count - 1
                        TmpImgUrl = AddImgsToRecord2(i)(j)(2)
                        ' E.g. ".../m/ab/12/57.jpg" gives DirName ".../m/ab/12" and tmpRemoteUrl
                        ' ".../m/ab".
                        DirName = TmpImgUrl.Substring(0, TmpImgUrl.LastIndexOf("/"))
                        tmpRemoteUrl = DirName.Substring(0, DirName.LastIndexOf("/"))
                        MakeDir(tmpRemoteUrl, 那个上传账号.Config.GetFtpUser, 那个上传账号.Config.GetFtpPassword, String.Empty, True)
                        MakeDir(DirName, 那个上传账号.Config.GetFtpUser, 那个上传账号.Config.GetFtpPassword, String.Empty, True)
                        '下载图片
                        tmpLocUrl = String.Empty
                        ImgUrl = Nothing
                        ' Any failure to download or decode leaves ImgUrl as Nothing, and the
                        ' record is marked PicDownloadFailed below.
                        Try
                            ImgUrl = New Bitmap(New MemoryStream(New WebClient().DownloadData(AddImgsToRecord2(i)(j)(1))))
                        Catch ex As Exception
                        End Try
                        If ImgUrl Is Nothing Then
                            AcqR.Records(CInt(AddImgsToRecord2(i)(j)(0))).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.PicDownloadFailed) '无法获取图片
                            AcqR.ErrRecords.Add(AcqR.Records(CInt(AddImgsToRecord2(i)(j)(0))))
                            ErrNumber = ErrNumber + 1
                            progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "帖子：" & AcqR.Task.Line & StringTable.io(-1793860914) & SuccNumber & StringTable.io(-1793860903) & ErrNumber & StringTable.io(-1793860956), progressLine))
                        Else
                            ' A width limit takes priority: an 800×600 image with limit 200
                            ' becomes 200×150. With a height limit of 300, a 300×900 image becomes
                            ' 100×300. Smaller images keep their size.
                            If ImgSize.X > 0 Then
                                If ImgUrl.Width > ImgSize.X Then
                                    NewSize.X = ImgSize.X
                                    NewSize.Y = CInt(ImgSize.X / ImgUrl.Width * ImgUrl.Height)
                                Else
                                    NewSize.X = ImgUrl.Width
                                    NewSize.Y = ImgUrl.Height
                                End If
                            Else
                                If ImgSize.Y > 0 AndAlso ImgUrl.Height > ImgSize.Y Then
                                    NewSize.X = CInt(ImgSize.Y / ImgUrl.Height * ImgUrl.Width)
                                    NewSize.Y = ImgSize.Y
                                Else
                                    NewSize.X = ImgUrl.Width
                                    NewSize.Y = ImgUrl.Height
                                End If
                            End If
                            Dim thumbnail As Bitmap = New Bitmap(ImgUrl, NewSize.X, NewSize.Y)
                            ' The local copy takes the remote file's name inside Mytemp, so
                            ' entries with the same file name would share one temporary file.
                            tmpLocUrl = Application.StartupPath & "\Mytemp\" & Path.GetFileName(AddImgsToRecord2(i)(j)(2))
                            thumbnail.Save(tmpLocUrl)
                            thumbnail.Dispose()
                            ImgUrl.Dispose()
                            Try
                                Dim WebClient1 As New UploadClient
                                WebClient1.SetTimeoutSeconds(10) '增加超时时间
                                WebClient1.Credentials = New NetworkCredential(那个上传账号.Config.GetFtpUser, 那个上传账号.Config.GetFtpPassword)
                                ' Failure at any point, from creating the client to uploading,
                                ' marks the record PicUploadFailed and counts it as an error
                                ' instead of stopping the batch.
                                WebClient1.UploadFile(AddImgsToRecord2(i)(j)(2), tmpLocUrl) '上传图片了
                                WebClient1.Dispose()
                                SuccNumber = SuccNumber + 1
                                progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "帖子：" & AcqR.Task.Line & StringTable.io(-1793860914) & SuccNumber & StringTable.io(-1793860903) & ErrNumber & StringTable.io(-1793860956), progressLine))
                            Catch ex As Exception
                                AcqR.Records(CInt(AddImgsToRecord2(i)(j)(0))).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.PicUploadFailed)
                                AcqR.ErrRecords.Add(AcqR.Records(CInt(AddImgsToRecord2(i)(j)(0))))
                                ErrNumber = ErrNumber + 1
                                progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & "帖子：" & AcqR.Task.Line & StringTable.io(-1793860914) & SuccNumber & StringTable.io(-1793860903) & ErrNumber & StringTable.io(-1793860956), progressLine))
                            End Try
                        End If
                    Next
                End If
            Next
            公共.清空临时文件夹(System.Windows.Forms.Application.StartupPath & "\Mytemp\")
            ' The count in this message is CommandPerPost, not the SuccNumber or ErrNumber totals.
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "帖子：" & AcqR.Task.Line & " 图片回调完毕，共处理完 " & CommandPerPost & " 条缩略图片命令。")
        End If
    End Sub
    ''' <summary>
    ''' Creates the folder at url over FTP and returns True on success. Unless JustMake is set, it
    ''' first lists the parent and returns True at once if an entry contains the folder name.
    ''' </summary>
    Public Function MakeDir(ByVal url As String, ByVal user As String, ByVal pwd As String, Optional ByRef Errinfo As String = Nothing, Optional ByVal JustMake As Boolean = False) As Boolean
        url = url.Replace("\"c, "/"c)
        If url.Substring(url.Length - 1, 1) = "/" Then
            url = url.Substring(0, url.Length - 1)
        End If
        ' GetFileNameWithoutExtension also removes anything after a final dot, so a folder "a.b"
        ' is searched for as "a".
        Dim Folder$ = Path.GetFileNameWithoutExtension(url)
        Dim ParentFolder As String = Path.GetDirectoryName(url)
        ' Path.GetDirectoryName returns backslashes and collapses "//", so after swapping the
        ' slashes ":/" is widened back to "://" to restore the scheme.
        ParentFolder = ParentFolder.Replace("\"c, "/"c).Replace(":/", "://").Replace("|/", "|:")
        Try
            If JustMake = False Then
                ' Errinfo is set before each stage, so the exception text added in the Catch
                ' follows the message for the stage that failed.
                Errinfo = StringTable.io(-1793861030)
                Dim req As FtpWebRequest = FtpWebRequest.Create(New Uri(ParentFolder))
                With req
                    .UseBinary = True     '指定二进制传输
                    .Credentials = New NetworkCredential(user, pwd)
                    .KeepAlive = False
                    .Method = WebRequestMethods.Ftp.ListDirectory
                    Errinfo = StringTable.io(-1793861072)
                    Dim resp As FtpWebResponse = .GetResponse()
                    Dim sr As StreamReader = New StreamReader(resp.GetResponseStream())   '获取返回流
                    Dim A$ = sr.ReadToEnd       '获取所需字串
                    Dim arr() As String = A.Split(vbCrLf) '以回车符为分隔符，遍历文件夹目录
                    For i As Integer = 0 To UBound(arr)
                        ' This is a substring test, so an entry "abc" also counts as folder "ab"
                        ' existing.
                        If arr(i).Contains(Folder) Then
                            MakeDir = True
                            Exit Function
                        End If
                    Next
                End With
            End If
            Errinfo = StringTable.io(-1793861089)
            Dim rc As FtpWebRequest = FtpWebRequest.Create(New Uri(url))
            rc.UseBinary = True
            rc.Credentials = New NetworkCredential(user, pwd)
            rc.KeepAlive = False
            rc.Method = WebRequestMethods.Ftp.MakeDirectory
            rc.GetResponse()
            ' Errinfo is cleared only when the MakeDirectory request completes without an
            ' exception.
            Errinfo = String.Empty
            Return True
        Catch ex As Exception
            Errinfo = Errinfo & ";" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The new form's MessageCom is attached to Mform.RuningMessageCom before the form opens
    ''' modally, so it receives those messages while open.
    ''' </summary>
    Private Sub ShowAddWebDialog(ByVal sender As Object, ByVal e As EventArgs)
        Dim AddWebPageForm As New AddWeb
        AddWebPageForm.Mform = Mform
        AddHandler Mform.RuningMessageCom, AddressOf AddWebPageForm.MessageCom
        AddWebPageForm.ShowDialog(Mform)
    End Sub
    ''' <summary>
    ''' Only a node that is actually selected is handled, and the rule tree is cleared each time.
    ''' </summary>
    Private Sub OnCategoryNodeSelected(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        If e.Node.IsSelected = False Then Exit Sub
        _collector.GetRuleTree().Nodes.Clear()
        Dim ArraLst1 As New Generic.List(Of String)
        ArraLst1.AddRange(公共.网站默认分类.Split(","c))
        Dim NodeText$ = _collector.GetChapterTree().SelectedNode.Text

        ' The "Empty License Expired ~" node is offered for deletion only when 公共.上次激活时间_天 is
        ' above zero. It is deselected whether or not the user confirms.
        If NodeText = "Empty License Expired ~" AndAlso CInt(公共.上次激活时间_天) > 0 Then
            If System.Windows.Forms.MessageBox.Show("确认删除" & _collector.GetChapterTree().SelectedNode.Text & StringTable.io(-1793860178), "确认", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                AppInfo.DataBases.Remove(_collector.GetChapterTree().SelectedNode.Text)
                AppInfo.Save()
                _collector.GetChapterTree().Nodes.Remove(_collector.GetChapterTree().SelectedNode)
            End If
            _collector.GetChapterTree().SelectedNode = Nothing
        Else
            If NodeText <> "Empty License Expired ~" Then
                ' Any node not in the comma-separated default list 公共.网站默认分类 is treated as a
                ' deletable site. Confirming removes it from AppInfo.DataBases, saves, and drops
                ' the node. Category loading is skipped in either case.
                If Not ArraLst1.Contains(NodeText) Then
                    If System.Windows.Forms.MessageBox.Show("确认删除" & _collector.GetChapterTree().SelectedNode.Text & StringTable.io(-1793860178), "确认", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                        AppInfo.DataBases.Remove(_collector.GetChapterTree().SelectedNode.Text)
                        AppInfo.Save()
                        _collector.GetChapterTree().Nodes.Remove(_collector.GetChapterTree().SelectedNode)
                    End If
                    _collector.GetChapterTree().SelectedNode = Nothing
                    Exit Sub
                End If
            End If
            ' When the export button has a Tag, categories come only from _categoryCache or the
            ' saved _categories, and no fetch is started.
            If _collector.GetExportSplitButton().Tag IsNot Nothing Then
                If _categoryCache IsNot Nothing AndAlso _categoryCache.ContainsKey(_collector.GetChapterTree().SelectedNode.Text) Then
                    加载网站分类(_categoryCache(_collector.GetChapterTree().SelectedNode.Text).Table, _categoryCache(_collector.GetChapterTree().SelectedNode.Text).Site, String.Empty)
                    _collector.GetRecollectButton().Visible = _categoryCache(_collector.GetChapterTree().SelectedNode.Text).Site.aki = 公共.Website.SystemType.DedeCMS
                Else
                    If _categories.MyDomainCategory.ContainsKey(_collector.GetChapterTree().SelectedNode.Text) Then
                        BuildCategoryTree(_categories.MyDomainCategory(_collector.GetChapterTree().SelectedNode.Text))
                        _collector.GetRecollectButton().Visible = _categories.MyDomainCategory(_collector.GetChapterTree().SelectedNode.Text).Type = 1
                    End If
                End If
            Else
                ' Without a Tag, a cache miss starts 获取网站分类 on a new thread with the node text,
                ' and the thread label is shown until that call returns.
                If _categoryCache Is Nothing Then _categoryCache = New Dictionary(Of String, CategoryCache)
                If _categoryCache.ContainsKey(_collector.GetChapterTree().SelectedNode.Text) Then
                    加载网站分类(_categoryCache(_collector.GetChapterTree().SelectedNode.Text).Table, _categoryCache(_collector.GetChapterTree().SelectedNode.Text).Site, String.Empty)
                    _collector.GetRecollectButton().Visible = _categoryCache(_collector.GetChapterTree().SelectedNode.Text).Site.aki = 公共.Website.SystemType.DedeCMS
                Else
                    _collector.GetThreadLabel().Visible = True
                    Dim fetchThread As New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf 获取网站分类))
                    fetchThread.Start(_collector.GetChapterTree().SelectedNode.Text)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' 获取网站分类，缓存后存入 _categories，再交回采集窗体加载
    ''' </summary>
    ''' <param name="Domn"></param>
    ''' <remarks></remarks>
    Public Sub 获取网站分类(ByVal Domn As String)
        ' Runs on the worker thread started by OnCategoryNodeSelected. The form update at the end
        ' goes through _collector.Invoke.
        Dim fetchedSite As 公共.Website = Nothing
        Dim ErrInfo0$ = String.Empty
        Dim categoryTable As DataTable = GetCategory(Domn, fetchedSite, ErrInfo0)
        ' Results are stored only when GetCategory reports no error. An existing _categoryCache
        ' entry for the domain is kept, not replaced.
        If ErrInfo0.Length = 0 Then
            If _categoryCache Is Nothing Then _categoryCache = New Dictionary(Of String, CategoryCache)
            If Not _categoryCache.ContainsKey(Domn) Then
                _categoryCache.Add(Domn, New CategoryCache With {.Table = categoryTable, .Site = fetchedSite})
            End If
            '处理缓存情况
            If Not _categories.MyDomainCategory.ContainsKey(Domn) Then
                _categories.MyDomainCategory.Add(Domn, New Categorys.DomCat(categoryTable, fetchedSite.aki))
                _categories.Save2()
            Else
                _categories.MyDomainCategory(Domn).Dtb = categoryTable
                _categories.Save2()
            End If
            ' An empty table is still cached and saved, but it carries a message so the loader can
            ' report it.
            If categoryTable.Rows.Count = 0 Then ErrInfo0 = "未能获取不到该类信息,程序将不会巨自动更新该分类信息。"
        End If
        ' 加载网站分类 is always called with whatever GetCategory returned, so the form also receives
        ' failures and their error text.
        _collector.Invoke(New CategoryLoadHandler(AddressOf 加载网站分类), categoryTable, fetchedSite, ErrInfo0)
    End Sub
End Module

' Downloads the images collected for an acquisition result and places them, with optional
' thumbnails, in a dated folder on the upload site. It first gives every usable record a new file
' name and remote paths. It then builds description lines for the site's server-side processing
' and, when FTP credentials are complete, matching index/source/target triples for local
' processing. Both lists are cut into groups of equal size, and each group goes to the site first.
' A group is downloaded, resized and uploaded over FTP locally only when the site gives no usable
' answer. Failed records are flagged and added to ErrRecords, progress goes to Mform through
' delegates, and the temp folder is removed at the end unless a group fails completely.
Option Strict Off
Imports System.IO

Partial Module Runing

    ''' <summary>
    ''' The Records and ErrRecords of AcqR are changed in place. Indexes carried through the lists
    ''' and the server reply are positions in Records, so Records must keep its order while this
    ''' runs.
    ''' </summary>
    Public Sub DownLoadFile(ByVal AcqR As AcquisitionResult)
        Dim WebInterface As 公共.Website = AcqR.Task.WebInterface
        If WebInterface Is Nothing Then
            ' When the task has no interface of its own, one is built from the database setting of
            ' the upload rule.
            WebInterface = New 公共.Website(AcqR.UploadRule.Database, String.Empty, Nothing)
        End If
        ' An unavailable site clears all records so that none count as processed. The log goes
        ' through BeginInvoke, so this worker thread does not wait on the UI.
        If WebInterface.WebAvailable = False Then
            AcqR.Records.Clear()
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.UploadInterfaceInitializationFailed & AcqR.Task.Line & My.Resources.coll & AcqR.UploadRule.Database & My.Resources.fa})

        Else
            Dim ThumbnailCans As Boolean

            ' The local FTP path is possible only when the valid address, the password and the
            ' user name are all non-empty. ThumbnailCans copies this flag, so thumbnail triples
            ' are queued under the same condition as main ones.
            Dim UserNameAlpha As Boolean = WebInterface.Interface.GetValidAddress.Length > 0 AndAlso WebInterface.Interface.Pwd IsNot Nothing AndAlso WebInterface.Interface.Pwd.Length > 0 AndAlso WebInterface.Interface.UserName IsNot Nothing AndAlso WebInterface.Interface.UserName.Length > 0

            If UserNameAlpha Then
                ThumbnailCans = True
            End If
            Dim FullAddress As New List(Of String)
            Dim RemoteBaseFolder As String
            ' Subtracting one means SystemType 1 uses the rule's own date pattern, 3 gives
            ' "yyyy-MM/dd" and 4 gives "yyyyMM/dd". Every other value, 2 included, gives
            ' "yyyy-MM-dd". In every case the folder ends with a slash.
            Select Case CInt(AcqR.UploadRule.SystemType) - 1
                Case 0
                    RemoteBaseFolder = AcqR.UploadRule.MediasDir & "/" & PHPDateFormat(AcqR.UploadRule.AddonSavetype, Date.Now) & "/"
                Case 2
                    RemoteBaseFolder = AcqR.UploadRule.MediasDir & "/" & Format(Now, "yyyy-MM") & "/" & Format(Now, "dd") & "/"
                Case 3
                    RemoteBaseFolder = AcqR.UploadRule.MediasDir & "/" & Format(Now, "yyyyMM") & "/" & Format(Now, "dd") & "/"
                Case Else
                    RemoteBaseFolder = AcqR.UploadRule.MediasDir & "/" & Format(Now, "yyyy-MM-dd") & "/"
            End Select

            ' Index counts every record, flagged ones included, so the number in a file name is
            ' the record's 1-based position in Records. This keeps names distinct within one call.
            Dim Index As Integer
            For Each c As AcquisitionResult.Record In AcqR.Records
                Index += 1
                If AcqR.ErrRecords.Contains(c) Then '如果记录为采集错误或者下载失败的拟图片则跳过

                Else
                    ' The new name is a date stamp, then Index, then the extension of the source
                    ' URL. For the third record with a source ending in ".jpg", it is the stamp
                    ' followed by "3.jpg".
                    Dim extension As String = Format(Date.Now, "yyMMdds") & CStr(Index) & System.IO.Path.GetExtension(c.GetPicUrl())

                    ' The name is appended to whatever path the record already holds, so running
                    ' this twice on one record would append it twice.
                    c.SetPicAddress(c.GetPicAddress() & extension)


                    ' The thumbnail path uses the same folder and name with the thumbnail prefix
                    ' resource in front. The local branch later uses that prefix to tell thumbnail
                    ' entries apart.
                    c.SetPicFtpUrl(RemoteBaseFolder & extension)
                    If AcqR.UploadRule.LitPicName.Length > 0 Then
                        c.SetLitPicAddress(RemoteBaseFolder & My.Resources.flhs & extension)
                    End If
                End If
            Next
            ' FileAddress stays Nothing without credentials, and every later use of it is guarded
            ' by UserNameAlpha.
            Dim FileAddress As List(Of String())
            If UserNameAlpha Then
                FileAddress = New List(Of String())
            End If

            ' Size is declared outside the loop and keeps the last matched thumbnail scaling rule.
            ' The local resize step later reuses it for every thumbnail in every group.
            Dim Size As Point
            ' Here i is 0-based, matching Records. It is the value the server reply and the
            ' triples carry back to find the record.
            For i As Integer = 0 To AcqR.Records.Count - 1
                If AcqR.ErrRecords.Contains(AcqR.Records(i)) Then
                    Continue For
                End If
                ' Each usable record gives one description line. When credentials exist, a triple
                ' is added beside it, so FullAddress and FileAddress grow in step.
                FullAddress.Add("第" & i & "个文件信息：" & AcqR.Records(i).GetPicUrl() & "，文件来源：" & AcqR.Records(i).GetPicFtpUrl() & My.Resources.FileInfoEnd)

                If UserNameAlpha Then
                    Dim ss(2) As String
                    ss(0) = i
                    ss(1) = AcqR.Records(i).GetPicUrl()
                    ' Each triple holds the index, the source URL and the full FTP URL. One
                    ' leading slash or backslash is stripped to avoid a double separator after the
                    ' base address, so "/img/x.jpg" becomes "img/x.jpg".
                    ss(2) = WebInterface.Interface.GetValidAddress & IIf(AcqR.Records(i).GetPicFtpUrl().Substring(0, 1) = "/" OrElse AcqR.Records(i).GetPicFtpUrl().Substring(0, 1) = "\", AcqR.Records(i).GetPicFtpUrl().Substring(1), AcqR.Records(i).GetPicFtpUrl())
                    FileAddress.Add(ss)
                End If
                ' A thumbnail entry is queued only when the rule names a case known in
                ' AppInfo.ThumbnailCases. It always comes straight after its main entry.
                If AcqR.UploadRule.LitPicName.Length > 0 AndAlso AppInfo.ThumbnailCases.ContainsKey(AcqR.UploadRule.LitPicName) Then
                    Size = AppInfo.ThumbnailCases(AcqR.UploadRule.LitPicName).ScalingRule


                    Dim ScaleArgs As String = String.Empty
                    ' Width takes priority over height. With X zero and Y positive, only the
                    ' height is sent; with both zero, ScaleArgs stays empty.
                    If Size.X > 0 Then
                        ScaleArgs = "&width=" & Size.X
                    ElseIf Size.Y > 0 Then
                        ScaleArgs = "&height=" & Size.Y
                    End If
                    FullAddress.Add("第" & i & "个文件的缩略图信息：" & AcqR.Records(i).GetPicUrl() & "，文件来源：" & AcqR.Records(i).GetLitPicAddress() & My.Resources.ThumbnailSizeSeparator & ScaleArgs & My.Resources.ThumbnailInfoEnd)
                    If ThumbnailCans Then
                        Dim ss(2) As String
                        ss(0) = i
                        ss(1) = AcqR.Records(i).GetPicUrl()
                        ss(2) = WebInterface.Interface.GetValidAddress & IIf(AcqR.Records(i).GetLitPicAddress().Substring(0, 1) = "/" OrElse AcqR.Records(i).GetLitPicAddress().Substring(0, 1) = "\", AcqR.Records(i).GetLitPicAddress().Substring(1), AcqR.Records(i).GetLitPicAddress())
                        FileAddress.Add(ss)
                    End If
                End If
            Next
            ' With credentials, the two lists have the same length and order, so cutting both by
            ' the same count keeps each group's lines and triples aligned by position. For
            ' example, 25 entries with a limit of 10 give groups of 10, 10 and 5.
            Dim MaxFilesPerTime As Integer = My.Settings.DownImageQuantity
            Dim TempFullAddress As New List(Of List(Of String))
            Dim TempFileAddress As New List(Of List(Of String()))
            Do While FullAddress.Count > 0
                If FullAddress.Count <= MaxFilesPerTime Then
                    Dim kkk As New List(Of String)
                    ' Copying through ToArray before Clear keeps the stored group apart from the
                    ' list being emptied.
                    kkk.AddRange(FullAddress.ToArray)
                    FullAddress.Clear()
                    TempFullAddress.Add(kkk)
                    If UserNameAlpha Then
                        Dim jjj As New List(Of String())
                        jjj.AddRange(FileAddress.ToArray)
                        FileAddress.Clear()
                        TempFileAddress.Add(jjj)
                    End If
                Else
                    Dim kkk As New List(Of String)
                    kkk.AddRange(FullAddress.GetRange(0, MaxFilesPerTime).ToArray)
                    FullAddress.RemoveRange(0, MaxFilesPerTime)
                    TempFullAddress.Add(kkk)
                    If UserNameAlpha Then
                        Dim jjj As New List(Of String())
                        jjj.AddRange(FileAddress.GetRange(0, MaxFilesPerTime).ToArray)
                        FileAddress.RemoveRange(0, MaxFilesPerTime)
                        TempFileAddress.Add(jjj)
                    End If
                End If
            Loop


            ' ErrQuantity counts only errors reported in the server reply, not local download or
            ' upload failures. It is the number shown in the final log line.
            Dim ErrQuantity As Integer


            For h As Integer = 0 To TempFullAddress.Count - 1


                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.StarttoaccessFTPpage & AcqR.Task.Line & My.Resources.ddagdr & CStr(h + 1) & My.Resources.GrouptotalNeedsto & CStr(TempFullAddress(h).Count) & My.Resources.Useraddresspanelthe})

                '连接FTP并获取远程目录的结构
                Dim str As String = String.Empty
                ' The whole group is sent in one request with its lines joined by SplitFlag, and
                ' the reply text comes back through str.
                WebInterface.OpenPage(My.Resources.AcquireDirectoryStructure & Join(TempFullAddress(h).ToArray, SplitFlag) & My.Resources.tgftbp, str)
                ' Any non-empty reply other than the connection-failure resource is treated as
                ' server success and parsed. The local branch runs only otherwise.
                If str.Length > 0 AndAlso str <> My.Resources.FtpConnectionFailure Then
                    Dim parser As ResponseParser = New ResponseParser(str)

                    Dim deserial As ArrayList = parser.DeserializeArray()

                    For Each key As Hashtable In deserial

                        ' Each reply entry carries the 0-based record index, and entries whose
                        ' index is not numeric are ignored.
                        If IsNumeric(key(My.Resources.lksgfn)) Then
                            If key.ContainsKey(My.Resources.errh) Then
                                ErrQuantity += 1
                                AcqR.Records(CInt(key(My.Resources.lksgfn))).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.FailCreateFolder)
                                AcqR.ErrRecords.Add(AcqR.Records(CInt(key(My.Resources.lksgfn))))
                            Else

                                AcqR.Records(CInt(key(My.Resources.lksgfn))).PicFileSize = CStr(key(My.Resources.fgsls))
                                ' Dimensions arrive as one comma-separated pair, width first, so
                                ' "640,480" gives width 640 and height 480.
                                Dim Sizestr As String = key(My.Resources.pgi).ToString()
                                Dim SizeParts() As String = Sizestr.Split(","c)
                                AcqR.Records(CInt(key(My.Resources.lksgfn))).PicWidth = SizeParts(0)
                                AcqR.Records(CInt(key(My.Resources.lksgfn))).PicHeight = SizeParts(1)
                            End If

                        End If
                    Next
                ElseIf UserNameAlpha Then
                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.AcquireCurrentGroupUserAddress & AcqR.Task.Line & My.Resources.yyyacu})
                    ' progressLine starts at -1, and each result of ReportLineAt is passed into
                    ' the next call. Invoke waits for the UI thread so that value is available
                    ' before the loop goes on.
                    Dim progressLine As Integer = -1
                    Dim SuccessCount As Integer
                    Dim FailCount As Integer


                    ' TempImage under the startup path holds downloaded originals and resized
                    ' thumbnails for all groups. It is removed only after the last group.
                    If Not Directory.Exists(Application.StartupPath & "\TempImage\") Then
                        Directory.CreateDirectory(Application.StartupPath & "\TempImage\")
                    End If

                    ' Only the dated base folder is created, with the same leading-slash
                    ' stripping. Main images and thumbnails both go into it.
                    MakeDir(WebInterface.Interface.GetValidAddress & IIf(RemoteBaseFolder.StartsWith("/"), RemoteBaseFolder.Substring(1), RemoteBaseFolder), WebInterface.Interface.UserName, WebInterface.Interface.Pwd, String.Empty, False)

                    For j As Integer = 0 To TempFileAddress(h).Count - 1

                        Dim TempLocalImage As String = String.Empty
                        ' A target file name whose first two characters equal the thumbnail prefix
                        ' marks a thumbnail. Its original is looked for in TempImage under the
                        ' name without the prefix, which the main entry queued just before it has
                        ' normally saved. Otherwise the original is downloaded again from the
                        ' source URL.
                        If Path.GetFileName(TempFileAddress(h)(j)(2)).Substring(0, 2) = My.Resources.flhs Then
                            Dim TempLocalImagePath As String = Path.Combine(Application.StartupPath, "TempImage", Path.GetFileName(TempFileAddress(h)(j)(2)).Substring(2)) '原始本地图片的URL
                            Dim img As System.Drawing.Bitmap = Nothing
                            Try
                                If IO.File.Exists(TempLocalImagePath) Then
                                    ' FileShare.ReadWrite lets the file be opened even while other
                                    ' handles still hold it.
                                    img = System.Drawing.Image.FromStream(New IO.FileStream(TempLocalImagePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), False, False)
                                Else
                                    img = New System.Drawing.Bitmap(New MemoryStream(New System.Net.WebClient().DownloadData(TempFileAddress(h)(j)(1))))
                                End If


                            Catch ex As Exception

                            End Try

                            ' Any load failure leaves img as Nothing. The record is then flagged
                            ' FailCreateFolder, counted as failed, and its upload is skipped.
                            If img Is Nothing Then
                                AcqR.Records(CInt(TempFileAddress(h)(j)(0))).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.FailCreateFolder)
                                AcqR.ErrRecords.Add(AcqR.Records(CInt(TempFileAddress(h)(j)(0))))
                                FailCount += 1
                                progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.CurrentGroup & AcqR.Task.Line & My.Resources.kwothmgth & SuccessCount & My.Resources.uejmgth & FailCount & My.Resources.PiecesFailedtoprocessim, progressLine}))
                                Continue For
                            End If

                            ' Scaling keeps the aspect ratio and only shrinks. A width limit of
                            ' 200 and an 800x600 original give 200x150, because 200/800 * 600 =
                            ' 150; images already within the limit keep their size. The height
                            ' limit applies only when no width limit is set.
                            Dim newSize As Point '新图的实际宽高，默认的都是和原始大小一致
                            If Size.X > 0 Then  '如果这边已经设定了固定宽度，则按第比例计算一个新的高度
                                If img.Width > Size.X Then
                                    newSize.X = Size.X
                                    newSize.Y = (Size.X / img.Width) * img.Height
                                Else '否则同原始大小
                                    newSize.X = img.Width
                                    newSize.Y = img.Height
                                End If
                            Else
                                If Size.Y > 0 AndAlso img.Height > Size.Y Then
                                    newSize.X = (Size.Y / img.Height) * img.Width
                                    newSize.Y = Size.Y
                                Else
                                    newSize.X = img.Width
                                    newSize.Y = img.Height
                                End If
                            End If

                            Dim Ns As New System.Drawing.Bitmap(img, newSize.X, newSize.Y)
                            TempLocalImage = Path.Combine(Application.StartupPath, "TempImage", Path.GetFileName(TempFileAddress(h)(j)(2)))

                            ' The file is saved under the prefixed target name so the upload reads
                            ' it from TempImage. Thumbnails leave the record's size fields
                            ' unchanged.
                            Ns.Save(TempLocalImage)
                            Ns.Dispose()
                            img.Dispose()
                        Else
                            Dim k As System.Drawing.Bitmap
                            Try
                                ' Main images are downloaded and saved locally. The record's file
                                ' size comes from the saved file, and its width and height from
                                ' the bitmap, filling what the server reply would otherwise set.
                                k = New System.Drawing.Bitmap(New MemoryStream(New System.Net.WebClient().DownloadData(TempFileAddress(h)(j)(1))))
                                TempLocalImage = Path.Combine(Application.StartupPath, "TempImage", Path.GetFileName(TempFileAddress(h)(j)(2)))
                                k.Save(TempLocalImage)
                                With AcqR.Records(CInt(TempFileAddress(h)(j)(0)))
                                    .PicFileSize = New System.IO.FileInfo(TempLocalImage).Length
                                    .PicWidth = k.Width
                                    .PicHeight = k.Height
                                End With
                                k.Dispose()

                            Catch ex As Exception
                                ' A download or save failure is also recorded as FailCreateFolder,
                                ' and the upload is skipped.
                                AcqR.Records(CInt(TempFileAddress(h)(j)(0))).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.FailCreateFolder)
                                AcqR.ErrRecords.Add(AcqR.Records(CInt(TempFileAddress(h)(j)(0))))
                                FailCount += 1
                                progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.CurrentGroup & AcqR.Task.Line & My.Resources.kwothmgth & SuccessCount & My.Resources.uejmgth & FailCount & My.Resources.PiecesFailedtoprocessim, progressLine}))
                                Continue For
                            End Try
                        End If


                        Try
                            Dim wc As New UploadClient
                            ' Each file gets its own client with a 10-second timeout and the
                            ' interface credentials. The FTP URL from the triple is the
                            ' destination.
                            wc.SetTimeoutSeconds(10)
                            wc.Credentials = New System.Net.NetworkCredential(WebInterface.Interface.UserName, WebInterface.Interface.Pwd)
                            wc.UploadFile(TempFileAddress(h)(j)(2), TempLocalImage)
                            wc.Dispose()
                            SuccessCount += 1
                            progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.CurrentGroup & AcqR.Task.Line & My.Resources.kwmgth & SuccessCount & My.Resources.uejmgth & FailCount & My.Resources.Piecesdownloadimages, progressLine}))
                        Catch ex As Exception
                            ' Upload failures use FailUploadImage, which keeps them distinct from
                            ' download failures in the record.
                            AcqR.Records(CInt(TempFileAddress(h)(j)(0))).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.FailUploadImage)
                            AcqR.ErrRecords.Add(AcqR.Records(CInt(TempFileAddress(h)(j)(0))))
                            FailCount += 1
                            progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.CurrentGroup & AcqR.Task.Line & My.Resources.kwmgth & SuccessCount & My.Resources.uejmgth & FailCount & My.Resources.Piecesdownloadimages, progressLine}))
                            Continue For
                        End Try
                    Next
                Else
                    '程序流到了这里，说明FTP下载失败了
                    AcqR.Records.Clear()
                    ' When a group gets neither a server answer nor credentials for local work,
                    ' all records and error flags are dropped and the method returns at once.
                    ' Later groups are not attempted, and TempImage is left in place.
                    AcqR.ErrRecords.Clear()
                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.FailedtogetGroup & AcqR.Task.Line & My.Resources.acuu})
                    Exit Sub
                End If


            Next
            公共.RemoveApplicationFolder(Application.StartupPath & "\TempImage\")
            ' The completion line reports ErrQuantity, so locally failed records appear only in
            ' ErrRecords and in the per-group progress lines.
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ":" & My.Resources.Thetaskcompleted & AcqR.Task.Line & My.Resources.dnjamm & ErrQuantity & My.Resources.download})


        End If
    End Sub

End Module

' Builds records collected by an acquisition task into strings and uploads them to a website. It
' first checks the login, then reads the largest D_Data of type 1 rows and the TreeNo of the first
' hidden album row. Each record not in ErrRecords gets the next sequence number and becomes one
' ImportRow made of two pipe-joined strings, which Website.UploadRecords sends together with the
' records. Only if that upload succeeds and a tag name is configured are the tag strings gathered
' during the loop sent with UploadTags. Progress and results are written to Mform, and any
' exception goes to ForwardMessage together with the current record position.
Imports System.Text
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Ahx
Imports 公共

Partial Public Module Runing

    ''' <summary>
    '''     上传网站数据
    ''' </summary>
    Public Sub Wp_UpLoadData(AcqR As AcquisitionResult)
        ' An empty record list returns without any log message and without touching the website.
        If AcqR.Records.Count = 0 Then Exit Sub
        ' Holds the 1-based position of the record being processed so the Catch block can report
        ' it; it stays 0 if the failure happens before the loop.
        Dim icont As Integer = 0
        Try
            Dim m_Website As Website = AcqR.Task.WebInterface
            ' Without a website object on the task, a new one is created from the upload rule's
            ' database settings.
            If m_Website Is Nothing Then '如果没有传递变量，则新建一个
                m_Website = New Website(AcqR.UploadRule.Database, String.Empty, Nothing)
            End If
            ' BeginInvoke posts the failure message without waiting, and the method stops before
            ' running any query.
            If m_Website.IsLogin = False Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & ":" & AcqR.Task.Line & "线发布失败，请检查登录信息设置和网站是否能够正常访问。 ")
                Exit Sub
            End If
            Dim progressLine As Integer = -1
            ' Invoke is synchronous, so the progress line it returns is available to the later
            ' progress calls; it starts at -1.
            progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & ":创建采集分类", progressLine))
            Dim m_treeid As String = String.Empty
            Dim PageModel As ApplicationData.DataBaseConfig = m_Website.DataBase
            ' Sorting descending and taking one row puts the largest D_Data among type 1 rows in
            ' row 0; that value is the base for new sequence numbers.
            Dim SQL As String = "SELECT Top 1 * FROM " & PageModel.TableName & " where 类型=1 order by D_Data desc" '得到最大的顺序号
            Dim resultTable As DataTable = m_Website.ExecuteQuery(SQL, m_treeid, False)
            ' A missing or empty result is reported with the same message as a failed login.
            If resultTable Is Nothing OrElse resultTable.Rows.Count = 0 Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & ":" & AcqR.Task.Line & "线发布失败，请检查登录信息设置和网站是否能够正常访问。 ")
                Exit Sub
            End If
            Dim Seriencode As Integer
            ' A DBNull value starts numbering at 0, so the first record gets 1; a stored maximum
            ' of 120 numbers the records 121, 122 and so on.
            If IsDBNull(resultTable.Rows(0).Item("D_Data")) Then
                Seriencode = 0
            Else
                Seriencode = CType(resultTable.Rows(0).Item("D_Data"), Integer)
            End If
            resultTable.Dispose()
            ' Passing the progressLine returned earlier writes the success text at the same
            ' progress line.
            Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & ":创建采集分类成功", progressLine)
            SQL = "SELECT Top 1 TreeNo FROM " & PageModel.TableName & " WHERE ObjciType=8 and B_Hide=1"
            resultTable = m_Website.ExecuteQuery(SQL, m_treeid, False)
            ' A non-empty m_treeid or no album row after this query is treated as a failure and stops
            ' the upload.
            If m_treeid.Length > 0 OrElse resultTable Is Nothing OrElse resultTable.Rows.Count = 0 Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & ":" & AcqR.Task.Line & "线发布失败，请检查登录信息设置和网站是否能够正常访问。 ")
                Exit Sub
            End If
            ' The first column (TreeNo) of the album row is read as a string and embedded in every
            ' record's first string.
            Dim albumNo As String = CType(resultTable.Rows(0).Item(0), String)
            ' Decided once, this flag controls both per-record tag collection and the tag upload
            ' after the loop.
            Dim HadTag As Boolean = AcqR.UploadRule.TagName.Length > 0
            Dim InterfaceLS As New List(Of ImportRow)()
            Dim TotalInt As Integer = AcqR.Records.Count
            Dim NowCount As Integer
            For Each Eitem In AcqR.Records
                ' NowCount advances before the ErrRecords check, so skipped records still count
                ' toward progress but use no sequence number: with three records and the second
                ' skipped, the first and third get base+1 and base+2.
                NowCount += 1
                icont = NowCount
                If AcqR.ErrRecords.Contains(Eitem) Then Continue For
                Seriencode += 1
                Dim URLLink As String = m_Website.WebUrl & "?Show=" & CType(Seriencode, String)
                Dim Imgsource As String = String.Empty
                ' A null synopsis leaves Imgsource empty; otherwise the listed entities and tags
                ' are stripped.
                If Not Eitem.GetSynopsis() Is Nothing Then
                    Imgsource = Eitem.GetSynopsis().Replace("&nbsp;", "").Replace("&zwj;", "").Replace("&zwnj;", "").Replace("<br/>", "").Replace("<br>", "").Replace("<strong>", "").Replace("</strong>", "").Replace("<font>", "").Replace("</font>", "")
                Else
                    Imgsource = String.Empty
                End If
                Dim BodySource As String = Eitem.GetTitle().Replace("&nbsp;", "").Replace("&zwj;", "").Replace("&zwnj;", "").Replace("<br/>", "").Replace("<br>", "").Replace("<strong>", "").Replace("</strong>", "").Replace("<font>", "").Replace("</font>", "")
                Dim PackSource As String = String.Empty
                ' With pseudo-static image links on, the picture URL is stored as a marker
                ' followed by the Base64 of its UTF-8 bytes.
                If AcqR.Task.GetUploadRules().PseudoStaticImageLink Then
                    PackSource = "<!--codeBegin-->" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(Eitem.GetPicUrl()))
                Else
                    PackSource = Eitem.GetPicUrl()
                End If
                ' The template for the rule's body name receives the FTP URL when a picture
                ' location is set, otherwise PackSource; the same stripping is then applied to the
                ' whole result, template markup included.
                Dim BodyCode As String = AppInfo.BodyCodes(AcqR.UploadRule.BodyName).CodeText.Replace("NOTE_IMGFILESOURECE", IIf(AcqR.Task.GetPicLocation().Length > 0, Eitem.GetPicFtpUrl(), PackSource)).Replace("IMGCODECONTROLSOURCE", Imgsource).Replace("&nbsp;", "").Replace("&zwj;", "").Replace("&zwnj;", "").Replace("<br/>", "").Replace("<br>", "").Replace("<strong>", "").Replace("</strong>", "").Replace("<font>", "").Replace("</font>", "")
                Dim Jsongs As New List(Of String)
                Dim Ksongs As New List(Of String)

                ' The record's first string carries the send date twice, the body, the title, the
                ' nick, the URL, the album number and the sequence number.
                Jsongs.Add("FL" & PageModel.TableName & "00:Bh^" & Eitem.GetSendDate() & "^" & Eitem.GetSendDate() & "^" & BodyCode & "^" & BodySource & "|Nick^" & Eitem.GetNick() & "|" & URLLink & "|Album^" & albumNo & "|Serien^" & CType(Seriencode, String) & "|") '采集单元数据
                Ksongs.Add("FLC^" & PageModel.TableName & "00" & CType(Seriencode, String) & ":titleFC")
                Jsongs.Add("FL" & PageModel.TableName & "00" & CType(Seriencode, String) & ":Nodringing" & AcqR.UploadRule.Typeid & "|") '设置专辑
                Ksongs.Add("FLC^" & PageModel.TableName & "00:DelD" & CType(Seriencode, String))
                ' FolderPach uses the folder of the FTP URL plus the small picture's file name
                ' when one exists (p/q/b.jpg with s.jpg gives p/q/s.jpg), else the FTP URL when a
                ' picture address exists, else PackSource.
                Jsongs.Add("FL" & PageModel.TableName & "00" & CType(Seriencode, String) & ":Show^" & CType(Seriencode, String) & "|FL00" & CType(Seriencode, String) & ":Js_Budget^" & CStr(Eitem.GetPrice()) & "|FL00" & CType(Seriencode, String) & ":Moneysize^" & Eitem.GetId() & "|FL00" & CType(Seriencode, String) & ":FolderPach^" & IIf(Eitem.GetLitPicAddress().Length > 0, Eitem.GetPicFtpUrl().Substring(0, Eitem.GetPicFtpUrl().LastIndexOf("/") + 1) & Path.GetFileName(Eitem.GetLitPicAddress()), IIf(Eitem.GetPicAddress().Length > 0, Eitem.GetPicFtpUrl(), PackSource)) & "|")
                Ksongs.Add("FLC^" & PageModel.TableName & "00F" & CType(Seriencode, String) & ":titleFC")
                Jsongs.Add("FLC^" & PageModel.TableName & ":typeClass^" & AcqR.UploadRule.Typeid)

                ' Each rate adds its nick and its reply date formatted twice; a Reply that
                ' DateTime.Parse cannot read throws and ends the whole upload in the Catch block.
                If Not Eitem.Rates Is Nothing Then
                    For I As Integer = 0 To Eitem.Rates.Count - 1
                        Jsongs.Add("FL" & PageModel.TableName & "00" & CType(Seriencode, String) & "^" & Eitem.Rates(I).Nick & "|" & Format(DateTime.Parse(Eitem.Rates(I).Reply), "yyyy-MM-dd") & "^" & Format(DateTime.Parse(Eitem.Rates(I).Reply), "yyyy-MM-dd") & "^" & Eitem.Rates(I).AppendComment & "|")
                    Next
                    Jsongs.Add("FLC^" & PageModel.TableName & "00:Mroom" & PageModel.TableName & "00" & CType(Seriencode, String) & ":" & CType(Seriencode, String))
                End If
                ' Jsongs and Ksongs are each joined with "|" to form the two strings of one
                ' ImportRow.
                InterfaceLS.Add(New ImportRow(Join(Jsongs.ToArray, "|"), Join(Ksongs.ToArray, "|")))
                ' The assigned number is stored on the record, which is passed to UploadRecords
                ' afterwards.
                Eitem.SetTotalId(Seriencode)
                If HadTag Then
                    ' Tags accumulate the sequence numbers of their records; these later become
                    ' the NodCode entries.
                    AcqR.Tags.AddTag(Eitem.GetTag(), Seriencode)
                End If

                ' The ratio counts skipped records too; 3 of 4 is shown as 75 percent.
                Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & ":分析新增记录  进度：" & Format((NowCount / TotalInt), "P"), progressLine)
            Next
            Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & ":准备上传数据")
            Dim ReTureV As Boolean = m_Website.UploadRecords(InterfaceLS, AcqR.Records, m_treeid) '传输数据据
            ' Tags are sent only when the record upload reports success.
            If ReTureV Then
                If HadTag Then
                    Dim TagLs As New List(Of String)
                    For Each KvP In AcqR.Tags.TagValues
                        ' The tag name is URL-encoded as UTF-8 for the second part of the first
                        ' tag string.
                        Dim Taguftext As String = URLEncode(KvP.Value.TagName, String.Empty, Encoding.UTF8)
                        TagLs.Add("FL" & PageModel.TableName & "00" & KvP.Value.TagName & "^" & Taguftext & "FC" & PageModel.TableName & "00" & KvP.Value.TagName & "|")
                        TagLs.Add("FL" & PageModel.TableName & "F|FL" & PageModel.TableName & "00" & KvP.Value.TagName & "titleFC" & PageModel.TableName & "00" & KvP.Value.TagName & "|FL" & PageModel.TableName & "NoteContentFC" & PageModel.TableName & "JumplinkFC" & KvP.Value.TagName & "|")
                        TagLs.Add("FLC^" & PageModel.TableName & "PageCntLisFC" & CStr(KvP.Value.TagCount) & "FC" & PageModel.TableName & "00" & KvP.Value.TagName & "|")
                        ' SQL is reused here as a string buffer, not as a query.
                        SQL = "FL" & PageModel.TableName & "ObjCodeFC"
                        Dim Tagls1 As New List(Of String)
                        ' Adds one NodCode entry for each record id stored under the tag.
                        For ij As Integer = 0 To KvP.Value.Ids().Count - 1
                            Tagls1.Add("NodCode" & CStr(KvP.Value.Ids()(ij)) & "FC" & PageModel.TableName & "00" & KvP.Value.TagName & "F|")
                        Next
                        SQL &= Join(Tagls1.ToArray, "|")
                        TagLs.Add(SQL)
                    Next
                    Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & ":上传标签数据")
                    m_Website.UploadTags(Join(TagLs.ToArray, "|"), m_treeid)
                End If
            End If
            ' This summary is posted even when UploadRecords returned False, and it reports only
            ' the number of ErrRecords.
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & ":" & AcqR.Task.Line & "线上架结果： 重复:" & AcqR.ErrRecords.Count & "条,主要有：产品页重复，采集地址重复，标题重复，图片重复，发布失败等等")
        Catch ex As Exception
            ' The message includes icont, the 1-based record position reached, or 0 if the failure
            ' came before the loop.
            ForwardMessage("上传信息时出错，错误信息：" & ex.Message & vbCrLf & "当前行是：" & icont)
        End Try
    End Sub
End Module

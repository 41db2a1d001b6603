Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Xml

Partial Public Module Runing

    ''' <summary>
    ''' Held at module level rather than in GetData_Meilishuo, so its value outlives a single call,
    ''' although each page request resets it.
    ''' </summary>
    Private _meilishuoPriceWarned As Boolean

#Region "     采集内容    "
    ''' <summary>
    ''' The outer Catch swallows any failure, so this always returns AR. If collection stops part
    ''' way, the records gathered so far stay in AR, but the collected ids are not written back to
    ''' the task.
    ''' </summary>
    Public Function GetData_Meilishuo(ByVal AT As AcquisitionTask) As AcquisitionResult
        Dim AR As New AcquisitionResult(AT)
        Try
            Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的网址" & vbTab & AT.GetCaseName})
            Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的网址"})
            Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的网址"})
            With AR
                .UploadRule = AT.GetUploadRules
                .CaseName = AT.GetCaseName
                .Website = AT.GetWebsite
            End With

            ' A Tags object is attached only when the upload rule names a tag, and its title is
            ' the rule's Typeid.
            If AT.GetUploadRules.TagName.Length > 0 Then
                AR.Tags = New AcquisitionResult.AcquisitionTags
                AR.Tags.TagTitle = AT.GetUploadRules.Typeid
            End If
            ' GetPage.X is a one-based start page turned zero-based, and X of 0 or 1 both start at
            ' page 0. With X=3 the first request uses page=2.
            Dim 列 As Integer = IIf(AT.GetPage.X = 0, 0, AT.GetPage.X - 1)
            ' Sent as tagid, cycling 0 through 7 on each page before the page number advances.
            Dim 行 As Integer = 0
            '-------------------------------------------

            Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的第" & (列 + 1).ToString & "列"})
            Dim 网址信息 As New List(Of String)
            网址信息.AddRange(AT.GetCompleteResultId)

            ' Holds titles accepted this run. A second item with the same title is dropped even
            ' when its link differs.
            Dim 已采集 As New List(Of String)
            Do
                Try
                    ' Only the text after the first "?" of the task URL is kept, with page and
                    ' tagid appended. With X=3 the first two requests end "&page=2&tagid=0" and
                    ' "&page=2&tagid=1".
                    Dim 网址 As String = "" & AT.GetUrl.Split("?"c)(1) & "&page=" & 列.ToString & "&tagid=" & 行.ToString
                    Dim htmlstr As String
                    htmlstr = ReadUrl(网址, Nothing, Nothing, System.Text.Encoding.UTF8, False, False, Nothing)
                    Dim h As New JsonParser(htmlstr)
                    Dim ht As Hashtable = h.DeserializeObject

                    Dim AllData As ArrayList = ht("cd")
                    ' An empty "cd" list ends all collection, not just the current tag id.
                    If AllData.Count = 0 Then Exit Do
                    For M = 0 To AllData.Count - 1
                        Try
                            ' Each "c" entry is the address of an item page. The product data is
                            ' the JSON assigned to GOODS_ACTIVITY_INFO in that page, taken up to
                            ' the first ";".
                            htmlstr = ReadUrl("" & DirectCast(AllData(M), Hashtable)("c"), Nothing, Nothing, System.Text.Encoding.UTF8, False, False, Nothing)

                            Dim infoMatch = Regex.Match(htmlstr, "var GOODS_ACTIVITY_INFO = (.+?);")
                            Dim json As String = infoMatch.Groups(1).Value
                            Dim h1 As New JsonParser(json)
                            Dim hashtable1 As Hashtable = h1.DeserializeObject

                            ' Items whose page yields no activity data are skipped.
                            If hashtable1 Is Nothing OrElse hashtable1.Count = 0 Then
                                Continue For
                            Else
                                Dim title As String = DirectCast(hashtable1("goodsinfo"), Hashtable)("product_name")

                                ' GetKeyword is a comma-separated list, and an item is kept when
                                ' its title contains any one entry. For example, "dress,coat"
                                ' keeps "wool coat". An empty entry, as from a trailing comma,
                                ' matches every title.
                                If AT.GetKeyword.Trim.Length > 0 Then
                                    Dim tval() As String = AT.GetKeyword.Split(","c)
                                    For i As Integer = 0 To UBound(tval)
                                        If title.Contains(tval(i)) Then
                                            GoTo KeywordMatched
                                        End If
                                    Next
                                    Continue For
                                End If
KeywordMatched:

                                Dim price As String = DirectCast(hashtable1("goodsinfo"), Hashtable)("product_price")
                                ' A non-numeric price becomes 0. The item is still kept at that
                                ' price unless the task collects only shopping items, in which
                                ' case it is skipped.
                                If Not IsNumeric(price) Then
                                    price = 0
                                    If AR.Task.GetOnlyShopping Then
                                        ' _meilishuoPriceWarned logs only the first of a run of items
                                        ' without a price. It is cleared by the next priced
                                        ' item and after every page request.
                                        If _meilishuoPriceWarned = False Then
                                            Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的第某件商品未正确获取到价格"})
                                        End If
                                        _meilishuoPriceWarned = True
                                        Continue For
                                    End If
                                End If
                                _meilishuoPriceWarned = False
                                '文章赋值

                                Dim PicSource As String = hashtable1("c")
                                Dim productPic As String = DirectCast(hashtable1("goodsinfo"), Hashtable)("product_pic1")
                                Dim productCity As String = hashtable1("product_city")
                                Dim PicUrl As String = hashtable1("share_link")
                                Dim brandName As String = hashtable1("brand_name")

                                '-----------------------------------------------------------------

                                '子网页采集内容 2.0.1.3

                                htmlstr = ReadUrl(PicSource, Nothing, Nothing, Nothing, True, False, Nothing)

                                ' The "c" address is read a second time with different ReadUrl
                                ' flags, and the first quoted http value after "daogou_url"
                                ' becomes both the record's link and its id. When there is no
                                ' match, u is empty: the first such item is kept with an empty id
                                ' and later ones are skipped as duplicates.
                                Dim u As String = Regex.Match(htmlstr, """daogou_url"":""(http.+?)""").Groups(1).Value
                                ' u is checked against ids seeded from GetCompleteResultId
                                ' plus ids added this run; it is the link and the id stored.
                                If 网址信息.Contains(u) Then
                                    Continue For
                                Else
                                    PicSource = u
                                End If
                                '-----------------------------------------------------------------

                                Dim Files As String = String.Empty
                                If AT.GetPicLocation.Length > 0 Then
                                    ' A separator is added only when the picture location lacks a
                                    ' trailing one. The date folder name comes from AddonSavetype
                                    ' through PHPDateFormat, so the result ends with a separator,
                                    ' and the folder is created when missing.
                                    Files = AT.GetPicLocation & IIf((AT.GetPicLocation.Substring(AT.GetPicLocation.Length - 1, 1) <> Path.DirectorySeparatorChar), Path.DirectorySeparatorChar, String.Empty) & PHPDateFormat(AT.GetUploadRules.AddonSavetype, DateTime.Now) & Path.DirectorySeparatorChar
                                    If Not Directory.Exists(Files) Then
                                        Directory.CreateDirectory(Files)
                                    End If
                                End If

                                '-----------------------------------------------------------------
                                Dim rec As New AcquisitionResult.Record
                                With rec
                                    .SetNick(productPic)
                                    .SetSendDate(brandName)
                                    .SetLink(PicSource)
                                    .SetPicAddress(Files)
                                    .SetPicFtpUrl(AT.GetUploadRules.MediasDir)
                                    .SetPicUrl(PicUrl)
                                    .SetSynopsis(productCity)
                                    .SetTitle(title)
                                    .SetResult(AR)
                                    .SetPrice(CSng(price))
                                    .SetId(u)
                                End With
                                ' An id is recorded only when its record is accepted, so an item
                                ' dropped for a repeated title can still be collected on a later
                                ' run.
                                If Not 已采集.Contains(rec.GetTitle) Then
                                    网址信息.Add(u)
                                    AR.Records.Add(rec)
                                    已采集.Add(rec.GetTitle)
                                    Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的第获取文章 " & rec.GetTitle})
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                Catch ex As Exception
                    ' Without a page limit a list that cannot be read or parsed ends the run too.
                    If AT.GetPage.Y <= 0 Then Exit Do
                End Try
                _meilishuoPriceWarned = False
                ' Each page is requested with tagid 0 through 7 before 列 advances. With X=3 and
                ' Y=4, pages 2 and 3 take eight requests each, then 列 reaches 4 and the loop ends.
                ' The log shows 列+1.
                If 行 = 7 Then
                    行 = 0
                    列 = 列 + 1
                    ' A Y of 0 or less means no page limit, so only an empty "cd" list or a
                    ' failed list request ends the loop.
                    If AT.GetPage.Y > 0 AndAlso 列 >= AT.GetPage.Y Then
                        Exit Do
                    Else
                        Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的第" & (列 + 1).ToString & "列"})
                    End If
                Else
                    行 = 行 + 1
                End If
            Loop


            '---------------------------------------------------------------
            AT.SetCompleteResultId(网址信息)
            ' Reached only when the loop ends without an escaping error. The id list just written
            ' back holds the seeded ids plus every u accepted this run.
            Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点采集完成,共采集到 " & AR.Records.Count.ToString & " 篇文章"})
        Catch ex As Exception
        End Try
        Return AR
    End Function

    Public Function DecodeUnicodeEscapes(ByVal str As String) As String
        Dim ReturnValue As String = String.Empty
        If str.Length >= 2 AndAlso str.Substring(0, 2) = "\u" Then
            Try
                ReturnValue = ChrW(CInt("&H" & str.Substring(2, 4)))
            Catch ex As Exception
            End Try
            If ReturnValue.Length > 0 Then
                If str.Length > 6 Then
                    str = str.Substring(6)
                ElseIf str.Length = 6 Then
                    Return ReturnValue
                Else
                    ReturnValue = ReturnValue + str.Substring(6)
                End If
            Else
                ReturnValue = str.Substring(0, 2)
                str = str.Substring(2)
            End If
        Else
            Dim 位置 As Integer = str.IndexOf("\u")
            If 位置 > 0 Then
                ReturnValue = str.Substring(0, 位置)
                str = str.Substring(位置)
            Else
                ReturnValue = ReturnValue + str
                Return ReturnValue
            End If
        End If
        If str.Length > 0 Then
            ReturnValue = ReturnValue + DecodeUnicodeEscapes(str)
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Builds one query string from PidAcquisition, then reads up to "num" pages of the XML feed,
    ''' following each page's next-page link. A record is added for every Contribute_List entry not
    ''' seen before.
    ''' </summary>
    Public Function GetData_S8(ByVal AT As AcquisitionTask) As AcquisitionResult
        ' Set only by a "num" entry. Without one it stays 0, so no page is fetched, but the id
        ' list is still written back.
        Dim 页数 As Integer
        Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的网址" & vbTab & AT.GetCaseName})
        Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的网址"})
        Dim Acq As New AcquisitionResult(AT)
        With Acq
            .UploadRule = AT.GetUploadRules
            .CaseName = AT.GetCaseName
            .Website = AT.GetWebsite
        End With
        If AT.GetUploadRules.TagName.Length > 0 Then
            Acq.Tags = New AcquisitionResult.AcquisitionTags
            Acq.Tags.TagTitle = AT.GetUploadRules.Typeid
        End If
        Dim listh As New List(Of String)
        ' With WebSiteSaveID, seen ids come from the website interface's akl list and are written
        ' back there at the end. The interface is created from the upload rule's database on first
        ' use. Otherwise the task's completed ids are used.
        If My.Settings.WebSiteSaveID Then
            If AT.WebInterface Is Nothing Then AT.WebInterface = New 公共.Website(AT.GetUploadRules.Database, String.Empty, Nothing)
            listh.AddRange(AT.WebInterface.akl.ToArray)
        Else
            listh.AddRange(AT.GetCompleteResultId.ToArray)
        End If
        Dim swh As String = String.Empty
        ' Keys are appended in enumeration order. A pid value of "10-50" adds
        ' "&pid=10&pidend=50&pid_yn=1", and a pid without "-" is ignored. Unknown keys append
        ' their text before any "|" as is, with no parameter name.
        For Each k1 As KeyValuePair(Of String, String) In AT.PidAcquisition
            Select Case k1.Key
                Case "num"
                    页数 = CInt(k1.Value)
                Case "page"
                    swh = swh & "&page=" & k1.Value
                Case "pid"
                    Dim tval() As String = k1.Value.Split("-"c)
                    If tval.Length > 1 Then swh = swh & "&pid=" & tval(0) & "&pidend=" & tval(1) & "&pid_yn=1"
                Case "Class_row"
                    swh = swh & "&row=" & k1.Value
                Case "Class3_id"
                    swh = swh & "&class3_id=" & k1.Value.Split("-"c)(0)
                Case "Sort_id"
                    swh = swh & "&sort_id=" & k1.Value
                Case Else
                    swh = swh & "" & k1.Value.Split("|"c)(0)
            End Select
        Next

        Dim NewlbF As String = AT.GetUrl & swh

        For s As Integer = 0 To 页数 - 1
            Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的第" & (s + 1).ToString & "列"})
            Dim Aurl As String = NewlbF
            ' The search base is prefixed whenever "Class_id=" is absent, including on next-page
            ' links taken from the feed.
            If Not Aurl.Contains("Class_id=") Then
                Aurl = "http://s8.taobao.com/search?" & Aurl
            End If
            ' When the feed cannot be loaded, NewlbF is unchanged, so the same address is
            ' requested on the next pass, and the failed pass still counts toward 页数.
            Dim xml As XmlDocument = 公共.ajr(Aurl, System.Text.Encoding.Default, Nothing, Nothing)
            If xml IsNot Nothing Then
                Dim nds As XmlNodeList = xml.SelectNodes("/S8_Search/SearchResult/Contribute_List")
                For Each nd As XmlNode In nds
                    Dim URL1 As String = nd.Attributes("ContributeURL").Value
                    ' ContributeURL is both the dedup key and the record id, and it is added to
                    ' listh before the record is built.
                    If listh.Contains(URL1) Then Continue For
                    listh.Add(URL1)
                    Dim Files As String = String.Empty
                    If AT.GetPicLocation.Length > 0 Then
                        ' Uses the same path rule as GetData_Meilishuo, but the folder is not
                        ' created here.
                        Files = AT.GetPicLocation & IIf((AT.GetPicLocation.Substring(AT.GetPicLocation.Length - 1, 1) <> Path.DirectorySeparatorChar), Path.DirectorySeparatorChar, String.Empty) & PHPDateFormat(AT.GetUploadRules.AddonSavetype, DateTime.Now) & Path.DirectorySeparatorChar
                    End If
                    Dim record As New AcquisitionResult.Record
                    With record
                        .SetNick(nd.SelectSingleNode("PageTitle").InnerText)
                        .SetSendDate(Now)
                        Dim t As XmlNode = nd.SelectSingleNode("ComLinks")
                        .SetLink(t.Attributes("ComLinksURL").Value)
                        .SetTitle(t.InnerText.Trim)
                        .SetPicUrl(nd.SelectSingleNode("PicInfo").Attributes("PicText").Value)
                        Dim picExtension As String = Path.GetExtension(.GetPicUrl)
                        ' Cuts anything after the first occurrence of the final extension. For
                        ' example, "a.jpg_60x60.jpg" has extension ".jpg" and becomes "a.jpg".
                        ' With no extension, IndexOf("") returns 0, which is not above 0, so the
                        ' address is unchanged.
                        If .GetPicUrl.IndexOf(picExtension) > 0 Then .SetPicUrl(.GetPicUrl.Substring(0, .GetPicUrl.IndexOf(picExtension) + picExtension.Length))
                        .SetSynopsis(.GetTitle)
                        ' TagPrice text has its "淘宝价：" label removed before conversion to Single.
                        .SetPrice(CSng(nd.SelectSingleNode("TagPrice").InnerText.Replace("淘宝价：", String.Empty)))
                        .SetId(URL1)
                        .SetShopLink(nd.SelectSingleNode("Keyword").Attributes("ComLinksURL").Value)
                        .SetShopNick(.GetNick)
                        .SetOnSale(True)
                        .SetResult(Acq)
                        .SetPicAddress(Files)
                        .SetPicFtpUrl(AT.GetUploadRules.MediasDir)
                        ' A tag is set only for the upload rule named "s8会员" whose Tags has a "行"
                        ' entry.
                        If Acq.UploadRule.TagName = "s8会员" Then
                            If Acq.UploadRule.Tags IsNot Nothing AndAlso Acq.UploadRule.Tags.ContainsKey("行") Then
                                .SetTag(Acq.UploadRule.Tags("行"))
                            End If
                        End If

                    End With
                    Acq.Records.Add(record)
                    Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点的第获取文章 " & record.GetTitle})
                Next
                ' The next-page link replaces the query for the following pass. A page without one
                ' ends collection even before 页数 pages are read.
                Dim nr As XmlNode = xml.SelectSingleNode("/S8_Search/PageInfo/NextPageUrl")
                If nr IsNot Nothing Then
                    NewlbF = nr.Attributes("ComLinksURL").Value
                Else
                    Exit For
                End If
            End If
            ' Pauses 500 ms after every pass, including passes whose feed failed to load.
            Thread.Sleep(500)
        Next
        ' The list goes back to the same store it was seeded from.
        If My.Settings.WebSiteSaveID Then
            AT.WebInterface.akl = listh
        Else
            AT.SetCompleteResultId(listh)
        End If
        Mform.BeginInvoke(New LogCallback(AddressOf Form1.添加任务), New Object() {TimeOfDay.TimeOfDay.ToString & vbTab & "开始采集第" & AT.Line & "个节点采集完成,共采集到 " & Acq.Records.Count.ToString & " 篇文章"})
        Return Acq
    End Function

#End Region
End Module

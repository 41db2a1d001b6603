' Collects buyer ratings for an item by paging through a rating feed and scraping each page with
' regular expressions, and runs the per-record affiliate-link step of an acquisition run.
' S8GetTaokeLink walks the records of an AcquisitionResult. For each one it builds an encoded
' link-page URL from the upload rule's pid and the record title, then either only checks that the
' item is listed there or scrapes its link. It then optionally fills tags, rewrites title and
' synopsis with synonyms, refreshes item info and calls the record overload of GetRates. Both link
' lookups fetch with the cookie set from GetCookie, and a failing record is marked and added to
' ErrRecords while the loop goes on.
Imports Ahx.DataBase
Imports System.Text.RegularExpressions
Partial Public Module Runing

    ''' <summary>
    ''' Returns the ratings for one item, reading feed pages from 1 up to Page and stopping early at
    ''' the first page with no rating blocks; with the task's random-rating flag set, duplicates are
    ''' dropped and the list is shuffled.
    ''' </summary>
    Public Function GetRates(ByVal shopid As String, ByVal numiid As String, ByVal AT As AcquisitionTask, Optional ByVal Page As Integer = 999) As List(Of AcquisitionResult.Rate)
        Dim KeyBuffer As String = "http://rate.taobao.com/feedRateList.htm?userNumId=" & shopid & "&auctionNumId=" & numiid & "&currentPageNum="
        Dim RatesIndex As New List(Of AcquisitionResult.Rate)
        ' The duplicate-key list exists only when RateRnd is on, so it must be used only inside
        ' RateRnd branches.
        Dim RamoveDoubleItems As List(Of String) = Nothing
        Dim RateRnd As Boolean = AT.GetRateRnd()
        If RateRnd Then RamoveDoubleItems = New List(Of String)
        Dim CPage As Integer = 1
        Do
            Dim Html As String = ReadUrl(KeyBuffer & CPage, Nothing, Nothing, Nothing, True, False, Nothing)
            ' Each rating block's capture group is searched again for its sub-fields, and only the
            ' first match of each sub-pattern is used.
            Dim mcollectionRateItems As MatchCollection = Regex.Matches(Html, "<div class=""tb-revbd""([\s\S]*?)</tr>")
            If mcollectionRateItems.Count > 0 Then
                For i As Integer = 0 To mcollectionRateItems.Count - 1
                    Dim rateContent As MatchCollection = Regex.Matches(mcollectionRateItems.Item(i).Groups(1).Value, "<div class=""tb-rev-item[\s\S]*?class=""tb-tbcr"">([\s\S]*?)</div>")
                    Dim rateDealInfo As MatchCollection = Regex.Matches(mcollectionRateItems.Item(i).Groups(1).Value, "<div class=""tb-meta"">([\s\S]*?)</div>")
                    Dim rateUseinfo As MatchCollection = Regex.Matches(mcollectionRateItems.Item(i).Groups(1).Value, "<div class=""appahm-util"">([\s\S]*?)</div>")
                    Dim rateUser As MatchCollection = Regex.Matches(mcollectionRateItems.Item(i).Groups(1).Value, "<p class=""tb-rev-stat"">([\s\S]*?)</p>")
                    Dim rateDate As MatchCollection = Regex.Matches(mcollectionRateItems.Item(i).Groups(1).Value, "<p class=""tb-rev-date"">([\s\S]*?)</p>")
                    Dim rateType As MatchCollection = Regex.Matches(mcollectionRateItems.Item(i).Groups(1).Value, "<p class=""tb-rev-title"">([\s\S]*?)</p>")
                    ' When any sub-pattern found nothing, Item(0) throws, the empty Catch swallows
                    ' it and that rating is silently left out.
                    Try
                        Dim acResult As New AcquisitionResult.Rate
                        With acResult
                            .Nick = rateContent.Item(0).Groups(1).Value
                            .Content = rateDealInfo.Item(0).Groups(1).Value
                            .Date = "http:" & rateUseinfo.Item(0).Groups(1).Value
                            .Reply = rateUser.Item(0).Groups(1).Value
                            .AppendComment = rateDate.Item(0).Groups(1).Value
                            ' Continue For leaves the Try and With and moves to the next block, so
                            ' ratings with these labels are never added.
                            If .AppendComment = "返现评价" OrElse .AppendComment = "附加评论" OrElse .AppendComment = "返现评价方" OrElse .AppendComment = "卖家评价方" Then Continue For
                            .Picture = rateType.Item(0).Groups(1).Value.Replace("<p>", " ").Replace("</p>", " ")
                        End With
                        If RateRnd Then
                            ' Duplicates are judged by Nick and AppendComment joined together, so
                            ' two ratings with the same pair count as one.
                            If Not RamoveDoubleItems.Contains(acResult.Nick & acResult.AppendComment) Then
                                RamoveDoubleItems.Add(acResult.Nick & acResult.AppendComment)
                                RatesIndex.Add(acResult)
                            End If
                        Else
                            RatesIndex.Add(acResult)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                CPage += 1
                ' With Page = 3, pages 1, 2 and 3 are read; CPage then becomes 4, which ends the
                ' loop.
                If CPage > Page Then Exit Do
            Else : Exit Do
            End If
        Loop
        If RateRnd Then
            ' Shuffles by repeatedly drawing a random index from the remaining items, moving that
            ' item to ReturnRates and removing it, until none are left.
            Dim ReturnRates As New List(Of AcquisitionResult.Rate), r As New Random : Randomize()
            Do Until RatesIndex.Count = 0
                Dim i As Integer = r.Next(0, RatesIndex.Count - 1)
                ReturnRates.Add(RatesIndex(i))
                RatesIndex.RemoveAt(i)
            Loop
            RatesIndex = ReturnRates
        End If
        GetRates = RatesIndex
    End Function
    ''' <summary>
    ''' Record overload: takes its feed URL from the record and its page limit and random flag from
    ''' the owning task, then stores the result in Rec.Rates instead of returning it.
    ''' </summary>
    Public Sub GetRates(ByRef Rec As AcquisitionResult.Record)
        Dim Page As Integer = Rec.GetResult().Task.GetRatePage()
        Dim KeyBuffer As String = Rec.GetRateUrl() & "&currentPage="
        Dim RatesIndex As New List(Of AcquisitionResult.Rate)
        Dim RamoveDoubleItems As List(Of String) = Nothing
        Dim RateRnd As Boolean = Rec.GetResult().Task.GetRateRnd()
        If RateRnd Then RamoveDoubleItems = New List(Of String)
        Dim CPage As Integer = 1
        Do
            Dim Html As String = ReadUrl(KeyBuffer & CPage, Nothing, Nothing, Nothing, True, False, Nothing)
            Dim mcollectionRateItems As MatchCollection = Regex.Matches(Html, "<div class=""rate-tabbody""([\s\S]*?)</tr>")
            ' These collections are matched over the whole page, not per block, and are read in
            ' step with the block index i, so they line up only when every block yields each field
            ' once and in order.
            Dim id As MatchCollection = Regex.Matches(Html, "<div class=""appahm-util"">([\s\S]*?)</div>")
            Dim Contents As MatchCollection = Regex.Matches(Html, "<td class=""tb-rate-price tb-rate-list"">([\s\S]*?)</td>")
            Dim Values As MatchCollection = Regex.Matches(Html, "<span class=""tb-rev-title"">([\s\S]*?)</span")
            Dim SpecSnapUrl As MatchCollection = Regex.Matches(Html, "<a href=""([\s\S]*?)""")
            If mcollectionRateItems.Count > 0 Then
                For i As Integer = 0 To mcollectionRateItems.Count - 1
                    Try
                        Dim acResult As New AcquisitionResult.Rate
                        With acResult
                            .Nick = mcollectionRateItems.Item(i).Groups(1).Value
                            ' If any parallel collection has fewer items than blocks, Item(i)
                            ' throws and that rating is skipped by the Catch.
                            .Date = "http:" & id.Item(i).Groups(1).Value
                            ' DateTime.Parse uses the current culture, and text that is not a date
                            ' throws, so that rating is dropped.
                            .Reply = DateTime.Parse(Contents.Item(i).Groups(1).Value).ToString
                            .AppendComment = Values.Item(i).Groups(1).Value
                            If .AppendComment = "返现评价" OrElse .AppendComment = "附加评论" OrElse .AppendComment = "返现评价方" OrElse .AppendComment = "卖家评价方" Then Continue For
                            .Picture = SpecSnapUrl.Item(i).Groups(1).Value.Replace("<p>", " ").Replace("</p>", " ")
                        End With
                        If RateRnd Then
                            If Not RamoveDoubleItems.Contains(acResult.Nick & acResult.AppendComment) Then
                                RamoveDoubleItems.Add(acResult.Nick & acResult.AppendComment)
                                RatesIndex.Add(acResult)
                            End If
                        Else
                            RatesIndex.Add(acResult)
                        End If
                    Catch ex As Exception

                    End Try
                Next
                CPage += 1
                ' Even with a page limit of 0 the first page is read, because the check runs only
                ' after a page is processed.
                If CPage > Page Then Exit Do
            Else : Exit Do
            End If
        Loop
        If RateRnd Then
            Dim ReturnRates As New List(Of AcquisitionResult.Rate), r As New Random : Randomize()
            Do Until RatesIndex.Count = 0
                Dim i As Integer = r.Next(0, RatesIndex.Count - 1)
                ReturnRates.Add(RatesIndex(i))
                RatesIndex.RemoveAt(i)
            Loop
            RatesIndex = ReturnRates
        End If
        ' The shuffled or plain list replaces whatever rates the record held.
        Rec.Rates = RatesIndex
    End Sub
    ''' <summary>
    ''' Processes every record in order; any record that fails is marked as a link failure and added
    ''' to ErrRecords, and the loop goes on to the next one.
    ''' </summary>
    Public Sub S8GetTaokeLink(ByVal AcqR As AcquisitionResult)
        ' j is passed unchanged as -1 to ReportLineAt; k counts records whose listing check failed
        ' and numbers those log lines from 1.
        Dim j As Integer = -1, k As Integer
        For i As Integer = 0 To AcqR.Records.Count - 1
            Try
                ' A record without an id fails at once when the task accepts only shopping items;
                ' otherwise it skips the link step but still gets the later steps.
                If AcqR.Records(i).GetId().Length = 0 AndAlso AcqR.Task.GetOnlyShopping() Then
                    AcqR.Records(i).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.淘客链接获取失败)
                    AcqR.ErrRecords.Add(AcqR.Records(i))
                    Continue For
                End If
                If AcqR.Records(i).GetId().Length > 0 Then
                    ' The pid and record title are sent through URLEncode, and an empty result is
                    ' treated as a failed link.
                    Dim linkPageUrl As String = URLEncode("http://ml.meilijie.com/url.php?mlj_pid=" & AcqR.UploadRule.Pid & "&url=" & AcqR.Records(i).GetTitle(), String.Empty, Nothing)
                    If linkPageUrl.Length = 0 Then
                        AcqR.Records(i).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.淘客链接获取失败)
                        AcqR.ErrRecords.Add(AcqR.Records(i))
                        ' The remaining count includes the current record: with 10 records and i =
                        ' 0 the log reports 10.
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), {TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & " " & AcqR.Records(i).GetId() & " 淘客链接获取失败 ----还有" & AcqR.Records.Count - i & "条宝贝未完成获取"})
                        Continue For
                    End If
                    ' With this pid type the item's presence on the link page is only checked and
                    ' no link is stored on the record.
                    If AcqR.UploadRule.IsTDJPid Then
                        If Not ProveTaokeLink(linkPageUrl, AcqR.Records(i).GetId()) Then
                            AcqR.Records(i).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.淘客链接获取失败)
                            AcqR.ErrRecords.Add(AcqR.Records(i))
                            k += 1
                            ' Invoke waits for the form to handle the message, unlike the
                            ' BeginInvoke calls elsewhere, which return at once.
                            Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), {TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & "行 " & "序列" & k & " " & AcqR.Records(i).GetId() & " 宝贝页没有提交商品淘客链接 ----还有" & AcqR.Records.Count - i & "条宝贝未完成获取", j})
                            Continue For
                        End If
                    Else
                        ' Calls the String-returning overload, which scrapes the link text from
                        ' the item's row.
                        Dim affiliateLink As String = S8GetTaokeLink(linkPageUrl, AcqR.Records(i).GetId())
                        If affiliateLink.Length = 0 Then
                            AcqR.Records(i).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.淘客链接获取失败)
                            AcqR.ErrRecords.Add(AcqR.Records(i))
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), {TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & " " & AcqR.Records(i).GetId() & " 淘客链接获取失败 ----还有" & AcqR.Records.Count - i & "条宝贝未完成获取"})
                            Continue For
                        Else
                            AcqR.Records(i).SetLink(affiliateLink)
                            ' The link is stored first so GetItemInfo reads item details through
                            ' the newly set link.
                            GetItemInfo(AcqR.Task.WebInterface, AcqR.Records(i).GetLink(), AcqR.Records(i))
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), {TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & "行 " & AcqR.Records(i).GetId() & " 淘客链接获取成功 ----还有" & AcqR.Records.Count - i & "条宝贝未完成获取"})
                        End If
                    End If
                End If
                ' AndAlso binds tighter than OrElse, so a tag is picked when a tag name is set and
                ' the record's tag is Nothing or empty; short-circuiting keeps Length from being
                ' read on Nothing.
                If AcqR.UploadRule.TagName.Length > 0 AndAlso AcqR.Records(i).GetTag() Is Nothing OrElse AcqR.UploadRule.TagName.Length > 0 AndAlso AcqR.Records(i).GetTag().Length = 0 Then
                    Try
                        ' A failure while picking tags is ignored and the record keeps its current
                        ' tag.
                        AcqR.Records(i).SetTag(PickTagsForRecord(AcqR.Records(i)))
                    Catch ex As Exception

                    End Try
                End If
                If AcqR.UploadRule.PseTitle Then
                    Randomize()
                    Try
                        ' The title is split into segments, each segment found in the synonym
                        ' library is swapped for a random variant, and the parts are joined with
                        ' no separator.
                        Dim temp2 As String() = AppInfo.Segment(AcqR.Records(i).GetTitle())
                        If Not temp2 Is Nothing Then
                            For m As Integer = 0 To UBound(temp2)
                                If AppInfo.SynonymsLib.ContainsKey(temp2(m)) Then
                                    temp2(m) = AppInfo.SynonymsLib(temp2(m)).GetRandomCX
                                End If
                            Next
                            AcqR.Records(i).SetTitle(Join(temp2, ""))
                        End If
                    Catch ex As Exception

                    End Try
                End If
                If AcqR.UploadRule.PseBody Then
                    Randomize()
                    Try
                        ' Same synonym rewrite as the title, applied to the synopsis.
                        Dim temp2 As String() = AppInfo.Segment(AcqR.Records(i).GetSynopsis())
                        If Not temp2 Is Nothing Then
                            For m As Integer = 0 To UBound(temp2)
                                If AppInfo.SynonymsLib.ContainsKey(temp2(m)) Then
                                    temp2(m) = AppInfo.SynonymsLib(temp2(m)).GetRandomCX
                                End If
                            Next
                            AcqR.Records(i).SetSynopsis(Join(temp2, ""))
                        End If
                    Catch ex As Exception

                    End Try
                End If
                ' Runs for every record that reaches here, so records that got a link above are
                ' fetched a second time.
                GetItemInfo(AcqR.Task.WebInterface, AcqR.Records(i).GetLink(), AcqR.Records(i))
                ' Ratings are fetched only when the task asks for at least one page and the record
                ' has an id; without a rate URL only a failure line is logged.
                If AcqR.Task.GetRatePage() > 0 AndAlso AcqR.Records(i).GetId().Length > 0 Then
                    Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), {TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & "行 " & AcqR.Records(i).GetId() & " 开始获取评论"})
                    If AcqR.Records(i).GetRateUrl().Length > 0 Then
                        GetRates(AcqR.Records(i))
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), {TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & "行 " & "评论获取完毕 获取到" & AcqR.Records(i).Rates.Count & "条评论 ----还有" & AcqR.Records.Count - i})
                    Else
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), {TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & "行 " & "评论获取失败 免贵的亲,这是一个扯蛋的宝贝 ----还有" & AcqR.Records.Count - i})
                    End If
                End If
            Catch ex As Exception
                ' Any exception in the steps above marks the record as a link failure, even when
                ' the link itself was found.
                AcqR.Records(i).SetAcquisitionInfo(AcquisitionResult.AcquisitionErrInfo.淘客链接获取失败)
                AcqR.ErrRecords.Add(AcqR.Records(i))
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Fetches the link page with the GetCookie set, finds the table row whose id is item_id_
    ''' followed by the item id, and returns the text of its cell with class "l red", or an empty
    ''' string when the row or cell is absent.
    ''' </summary>
    Public Function S8GetTaokeLink(ByVal Url As String, ByVal id As String) As String
        Dim html As String = ReadUrl(Url, GetCookie(), Nothing, Nothing, True, False, Nothing)
        ' Regex.Escape makes any pattern characters in the id match literally.
        Dim taokelink As String = Regex.Match(html, "<tr id=""item_id_" & Regex.Escape(id) & """[\s\S]*?</tr>", RegexOptions.Singleline).Groups(0).Value
        If taokelink.Length = 0 Then Return String.Empty
        Dim taolink As String = Regex.Match(taokelink, "<td class=""l red"">([\s\S]*?)</td>").Groups(1).Value
        If taolink.Length = 0 Then Return String.Empty
        Return taolink
    End Function
    ''' <summary>
    ''' Uses the same row search as S8GetTaokeLink but only reports whether the row exists; the
    ''' [\s\S] class spans newlines without Singleline.
    ''' </summary>
    Public Function ProveTaokeLink(ByVal url As String, ByVal id As String) As Boolean
        Dim Html As String = ReadUrl(url, GetCookie(), Nothing, Nothing, True, False, Nothing)
        Dim taokelink As String = Regex.Match(Html, "<tr id=""item_id_" & Regex.Escape(id) & """[\s\S]*?</tr>").Value
        Return taokelink.Length > 0
    End Function
    ''' <summary>
    ''' Builds a new container on each call holding eight fixed cookies, all scoped to the link
    ''' host, so callers share no cookie state and cookies set by a response are not kept.
    ''' </summary>
    Public Function GetCookie() As Net.CookieContainer
        Dim cookieObj As New System.Net.CookieContainer
        Dim cookie As System.Net.Cookie = New System.Net.Cookie("aliyungf_tc", "YOUR_ALIYUNGF_TC")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        cookie = New System.Net.Cookie("54SESSIONID", "YOUR_SESSION_ID")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        cookie = New System.Net.Cookie("userName", "demo_user")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        cookie = New System.Net.Cookie("rememberUserName", "undefined")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        cookie = New System.Net.Cookie("58SESSIONID", "YOUR_SESSION_ID_58")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        cookie = New System.Net.Cookie("CNZZDATA1254403419", "1404081593-1414645083-http%253A%252F%252Fwww.google.com.hk%252F%257C1416293350")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        cookie = New System.Net.Cookie("SID", "YOUR_SID")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        cookie = New System.Net.Cookie("mlj_pid", "YOUR_MLJ_PID")
        cookie.Domain = "ml.meilijie.com"
        cookieObj.Add(cookie)
        Return cookieObj
    End Function

End Module

' Fetches web pages over HTTP and pulls shop and item data out of their HTML. ReadUrl normalises
' and percent-encodes an address with URLEncode, then hands a request to HttpWebRequestGetData.
' That method sets browser-like headers, sends a GET or a form POST and returns the decoded body,
' or an empty string on any failure. The user-id helpers and GetItemInfo build on ReadUrl and
' regular expressions, and GetItemInfo writes its results into the record passed by reference.
' ResolveRedirectUrl follows a chain of Location headers, using requests from CreateWebRequest
' that have auto-redirect turned off.
Option Strict Off
Option Explicit On

Imports System
Imports System.Threading
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Web
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Net.Sockets
Imports System.Runtime.InteropServices

Partial Public Module Runing
    '读取数据
    Public Function ReadUrl(ByVal Url As String, _
                               ByVal Cookie As CookieContainer, _
                               ByVal Proxy As WebProxy, _
                               Optional ByVal Enc As Encoding = Nothing, _
                               Optional ByVal Encode As Boolean = True, _
                               Optional ByVal IsPost As Boolean = False, _
                               Optional ByVal PostData As String = Nothing) As String

        ' Set to True here and back to False on every return path below, including the
        ' empty-address and error paths, so the two calls must stay paired if returns are added.
        Mform.VisitInternet(True)

        Dim Urls As String = [Url]
        If Urls.Length = 0 Then
            Mform.VisitInternet(False)
            Return String.Empty
        Else

            If Not Regex.IsMatch(Urls, "^\w+://") Then Urls = "http://" + Urls
            ' Encoding runs after the scheme is added, with no prefix and the default code page,
            ' so only characters without a positive Asc code change.
            If Encode Then Urls = URLEncode(Urls, String.Empty)

            Try
                Dim MyReq As HttpWebRequest = CType(WebRequest.Create(Urls), HttpWebRequest)
                ' Page text is decoded with the system ANSI code page unless the caller gives
                ' another encoding.
                If Enc Is Nothing Then Enc = Encoding.Default
                Dim Result As String = HttpWebRequestGetData(MyReq, Cookie, Enc, Proxy, IsPost, PostData)
                Mform.VisitInternet(False)
                Return Result
            Catch ex As Exception
                ' Only errors from creating the request land here; HttpWebRequestGetData catches
                ' its own failures and returns an empty string without reporting them.
                ForwardMessage("窗体刷新识别错误1: " + ex.Message)
                Mform.VisitInternet(False)
                Return String.Empty

            End Try
        End If
    End Function


    ''' <summary>
    ''' Req is ByRef and is aborted and set to Nothing in the Finally block, so the caller's
    ''' variable is cleared and the request cannot be reused.
    ''' </summary>
    Public Function HttpWebRequestGetData(ByRef Req As HttpWebRequest, _
                                             ByVal Cookie As CookieContainer, _
                                             ByVal Encoding As Encoding, _
                                             ByVal Proxy As WebProxy, _
                                             Optional ByVal IsPost As Boolean = False, _
                                             Optional ByVal PostData As String = Nothing _
                                               ) As String
        Dim res As HttpWebResponse = Nothing
        Dim sr As StreamReader = Nothing

        Try
            Req.Accept = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/vnd.ms-excel, application/msword, application/vnd.ms-powerpoint, application/x-shockwave-flash, */*"
            Req.Headers.Add(HttpRequestHeader.AcceptLanguage, "zh-cn")
            Req.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows 2000 Internet Time Synchronize Service)"  '伪装成MSIE6.0
            Req.Headers.Add(HttpRequestHeader.AcceptEncoding, "gzip, deflate")
            If IsPost Then
                Req.ContentType = "application/x-www-form-urlencoded"
                ' The length is counted in UTF-8 bytes, which matches the bytes written to the
                ' request stream below.
                Req.ContentLength = Encoding.UTF8.GetByteCount(PostData)
                Req.Headers.Add(HttpRequestHeader.CacheControl, "no-cache")
            End If
            ' Each call closes its connection and skips the 100-continue handshake, so a POST body
            ' is sent at once without waiting for an interim reply.
            Req.KeepAlive = False
            ' A Nothing container means cookies are neither sent nor kept.
            Req.CookieContainer = Cookie
            If Proxy IsNot Nothing Then Req.Proxy = Proxy
            Req.ProtocolVersion = HttpVersion.Version11

            Req.ServicePoint.Expect100Continue = False

            If IsPost Then
                Req.Method = "POST"
                Dim PostByte As Byte() = Encoding.UTF8.GetBytes(PostData)

                Using RqStream As Stream = Req.GetRequestStream
                    RqStream.Write(PostByte, 0, PostByte.Length)
                    RqStream.Close()
                End Using
            Else
                Req.Method = "GET"
            End If

            res = CType(Req.GetResponse, HttpWebResponse)

            Dim resStream As Stream
            ' Only a body labelled exactly "gzip" is decompressed; any other content encoding is
            ' read as it arrives.
            If res.ContentEncoding = "gzip" Then
                resStream = New System.IO.Compression.GZipStream(res.GetResponseStream, System.IO.Compression.CompressionMode.Decompress)
            Else
                resStream = res.GetResponseStream
            End If

            ' The body is decoded with the caller's encoding, not UTF-8, even when the request
            ' body was UTF-8.
            sr = New StreamReader(resStream, Encoding)

            Dim Result As String = sr.ReadToEnd

            Return Result
        Catch WebEx As WebException

            ' Both handlers return an empty string, so callers cannot tell a network error from an
            ' empty page.
            Return String.Empty
        Catch ex As Exception

            Return String.Empty
        Finally
            ' Cleanup runs on success and on failure: the reader is closed first, then the
            ' response, then the request is aborted.
            If Not sr Is Nothing Then
                sr.Close()
                sr.Dispose()
                sr = Nothing
            End If

            If Not res Is Nothing Then
                res.Close()
                res = Nothing
            End If

            If Not Req Is Nothing Then
                Req.Abort()
                Req = Nothing
            End If
        End Try

    End Function
    '编码转换
    Public Function URLEncode(ByVal ConvertUrl As String, _
                             Optional ByVal Covstr As String = "", _
                             Optional ByVal Enc As Encoding = Nothing) As String '编码转换
        Dim str As Byte()
        Dim strchar As String = String.Empty
        Dim Result As String = String.Empty

        If Enc Is Nothing Then Enc = Encoding.Default

        Try
            ' Walks the string one character at a time; an empty string skips the loop and returns
            ' empty.
            For i As Long = 1 To Len(ConvertUrl)
                strchar = ConvertUrl.Substring(i - 1, 1)
                ' Characters with a positive Asc code are copied unchanged; any other character is
                ' turned into its bytes in Enc and each byte is written as a percent escape.
                If Asc(strchar) > 0 Then
                    Result += strchar
                Else
                    str = Enc.GetBytes(strchar)
                    For n As Long = 0 To UBound(str)
                        strchar = Hex(str(n))
                        ' Hex drops leading zeros, so a byte of 5 gives "5", padded to "05". With
                        ' Covstr "25", a byte 0xB0 is written as "%25b0", a doubly escaped form.
                        If Len(strchar) < 2 Then strchar = "0" & strchar
                        Result += "%" + Covstr + strchar.ToLower
                    Next
                End If
            Next


            Return Result

        Catch ex As Exception
            ForwardMessage("URLEncode1: " & ex.Message)
            Return String.Empty
        End Try
    End Function
    ''URL编码转换为汉字
    Public Function DeConvertStr(ByVal Str As String) As String
        ' Decodes percent escapes as GB2312 bytes, the inverse of URLEncode when it was given that
        ' encoding.
        Return System.Web.HttpUtility.UrlDecode(Str, Encoding.GetEncoding("GB2312"))
    End Function
    Private Function CreateWebRequest(ByVal uri As System.Uri) As System.Net.HttpWebRequest
        Dim req As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(uri), System.Net.HttpWebRequest)
        req.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 6.1; zh-CN; rv:1.9.2.16) Gecko/20110319 Firefox/3.6.16"
        req.Accept = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/vnd.ms-excel, application/msword, application/vnd.ms-powerpoint, application/x-shockwave-flash, */*"
        req.Headers(System.Net.HttpRequestHeader.AcceptLanguage) = "zh-cn"
        ' Redirects are not followed, so a 3xx response comes back to the caller with its Location
        ' header readable.
        req.AllowAutoRedirect = False
        Return req
    End Function



    Private Function ResolveRedirectUrl(ByVal ItemUrl As String) As String
        If String.IsNullOrEmpty(ItemUrl) Then
            Return String.Empty
        End If
        Try
            Dim uri As System.Uri = New System.Uri(ItemUrl, UriKind.Absolute)
            Dim resp1 As System.Net.HttpWebResponse = DirectCast(CreateWebRequest(uri).GetResponse(), System.Net.HttpWebResponse)
            resp1.Close()
            ' Headers stay readable after Close. A missing Location leaves Nothing here, and the
            ' Substring below then throws, which the Catch turns into an empty string.
            Dim shopUrl As String = resp1.Headers(System.Net.HttpResponseHeader.Location)


            ' Takes the query after the first "?"; with no "?" IndexOf gives -1 and the whole
            ' string is split. A Location of "x?k=1&i=abc" gives the parts "k=1" and "i=abc".
            Dim urlParts() As String = shopUrl.Substring(shopUrl.IndexOf("?") + 1).Split("&"c)
            For Each part As String In urlParts
                If part.Length > 0 Then
                    Dim iAndValue() As String = part.Split("="c)
                    ' A part with more than one "=" splits into more than two pieces and is
                    ' skipped.
                    If iAndValue.Length = 2 AndAlso iAndValue(0) = "i" Then
                        uri = New System.Uri(shopUrl, UriKind.Absolute)
                        ' The intermediate address is requested once before the decoded target.
                        ' The target is then sent with that address as Referer and a 10-second
                        ' timeout, and its Location header is the result.
                        resp1 = DirectCast(CreateWebRequest(uri).GetResponse(), System.Net.HttpWebResponse)
                        resp1.Close()
                        uri = New System.Uri(System.Web.HttpUtility.UrlDecode(iAndValue(1)), UriKind.Absolute)
                        Dim req2 As System.Net.HttpWebRequest = CreateWebRequest(uri)
                        req2.Timeout = 10000
                        req2.Referer = shopUrl
                        resp1 = DirectCast(req2.GetResponse(), System.Net.HttpWebResponse)
                        shopUrl = resp1.Headers(System.Net.HttpResponseHeader.Location)
                        resp1.Close()
                        Return shopUrl
                    End If
                End If
            Next

            ' Reached when no part named "i" is found.
            Return String.Empty

        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    Public Function userNumIdByUrl(ByVal ShopUrl As String) As String
        Dim shopdata As String = Runing.ReadUrl(ShopUrl, Nothing, Nothing)
        ' Captures the digits after "userid", with or without quotes, so userid = '123' gives
        ' "123". With no match Groups(1).Value is empty, so an empty string is returned.
        Dim useridS As String = System.Text.RegularExpressions.Regex.Match(shopdata, "userid\s*=\s*['""]?(\d+)").Groups(1).Value
        Return useridS
    End Function
    Public Function userNumIdByID(ByVal numiid As String) As String
        Dim shopdata As String = Runing.ReadUrl("http://item.taobao.com/item.htm?id=" & numiid, Nothing, Nothing)
        Dim useridS As String = System.Text.RegularExpressions.Regex.Match(shopdata, "userid\s*=\s*['""]?(\d+)").Groups(1).Value
        Return useridS
    End Function
    ''' <summary>
    ''' 读取宝贝详细数据
    ''' </summary>
    ''' <param name="web">类型模板对象</param>
    ''' <param name="url">页面地址</param>
    ''' <param name="Rec">读取记录后存放的数组记录实例,由于传入的是引用，所以之后不用获取返回值了</param>
    Public Sub GetItemInfo(ByVal web As 公共.Website, ByVal url As String, ByRef Rec As AcquisitionResult.Record)
        Try
            ' The page text comes from web.akm; an empty result leaves Rec unchanged.
            Dim str As String = web.akm(url)
            If str.Length = 0 Then Return
            Dim out1 As System.Text.RegularExpressions.Match = Regex.Match(str, "<div class=""shop-name"">[\s\S]*?<a href=""(.*?)"" target=""_blank"">")
            If out1.Value.Length > 0 Then   '天猫
                ' The description is only fetched when web.aki is Discuz or 公共.ajo is True;
                ' otherwise it is cleared.
                If web.aki = 公共.Website.SystemType.Discuz OrElse 公共.ajo Then
                    Rec.SetDescHtml(Runing.ReadUrl(out1.Groups.Item(1).Value.Trim, Nothing, Nothing))
                    ' The cleanup removes each "}};</li></p>", then drops the last three
                    ' characters, then deletes script blocks. The pattern has no Singleline
                    ' option, so a script that spans lines is kept.
                    Rec.SetDescHtml(Rec.GetDescHtml().Replace("}};</li></p>", String.Empty))
                    Rec.SetDescHtml(Rec.GetDescHtml().Substring(0, Rec.GetDescHtml().Length - 3))
                    Rec.SetDescHtml(System.Text.RegularExpressions.Regex.Replace(Rec.GetDescHtml(), "<script.*?\/script>", String.Empty))

                    Dim CTlMch As MatchCollection = Regex.Matches(Rec.GetDescHtml(), "value\s*=\s*'(.*?)'")
                    For Each m As Match In CTlMch
                        Rec.SetDescHtml(Rec.GetDescHtml().Replace(m.Groups.Item(1).Value, "ajax://" & System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(m.Groups.Item(1).Value))))
                    Next
                Else
                    Rec.SetDescHtml(String.Empty)
                End If
                ' Takes the first run of digits after "shopId" and an optional separator, so
                ' "shopId: 123" gives a rating address on host shop123 with the record's id as the
                ' cat parameter; with no match the id part is empty.
                Dim shopid As System.Text.RegularExpressions.Match = Regex.Match(str, "shopId\s*?[:='""]?\s*?(\d+)")
                Rec.SetRateUrl("http://shop" & shopid.Groups.Item(1).Value.Trim & ".taobao.com/mall-list.htm?search=y&cat=" & Rec.GetId())
                Rec.IsTmall = True
            Else    '淘宝
                out1 = Regex.Match(str, "<div class=""shop-name"">[\s\S]*?<a href=""(.*?)"" target=""_blank"">")
                ' The description is read only from a link the page holds.
                If out1.Success AndAlso (web.aki = 公共.Website.SystemType.Discuz OrElse 公共.ajo) Then
                    Rec.SetDescHtml(Runing.ReadUrl(out1.Groups.Item(1).Value.Trim, Nothing, Nothing))
                    Rec.SetDescHtml(Rec.GetDescHtml().Replace("}};</li></p>", String.Empty))
                    Rec.SetDescHtml(Rec.GetDescHtml().Substring(0, Rec.GetDescHtml().Length - 3))
                    Rec.SetDescHtml(System.Text.RegularExpressions.Regex.Replace(Rec.GetDescHtml(), "<script.*?\/script>", String.Empty))

                    Dim CTlMch As MatchCollection = Regex.Matches(Rec.GetDescHtml(), "value\s*=\s*'(.*?)'")
                    For Each m As Match In CTlMch
                        Rec.SetDescHtml(Rec.GetDescHtml().Replace(m.Groups.Item(1).Value, "ajax://" & System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(m.Groups.Item(1).Value))))
                    Next
                Else
                    Rec.SetDescHtml(String.Empty)
                End If
                ' Uses the href of the first anchor whose next attribute value begins with
                ' J_TGoldData as the seller_id parameter.
                Dim shopid As System.Text.RegularExpressions.Match = Regex.Match(str, "<a href=""(.*?)"" [\w]*?=""J_TGoldData")
                Rec.SetRateUrl("http://page.taobao.com/p/searchItemSimple.htm?search=y&seller_id=" & shopid.Groups.Item(1).Value.Trim & "&cat=" & Rec.GetId())
                Rec.IsTmall = False
            End If
        Catch ex As Exception

        End Try
    End Sub

End Module

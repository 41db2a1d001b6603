' Stand-in web server for tests and manual runs (WebStub); not part of the program.
' A small HTTP/1.1 server on 127.0.0.1 that the program uses as its HTTP proxy
' (http_proxy=http://127.0.0.1:8118). It answers by host and path, computing every reply
' from the request and the catalogue in data\ (see Catalog.vb).
' The CMS sites listed in data\sites.txt get their own endpoints (category lists, image
' helper) answered from their MariaDB databases (see CmsSite.vb).

Public Class Reply
    Public Status As Integer = 200
    Public Type As String = "text/html; charset=utf-8"
    Public Body As Byte() = New Byte() {}
    Public Location As String

    Public Shared Function Text(s As String, Optional type As String = "text/html; charset=utf-8") As Reply
        Return New Reply With {.Body = New UTF8Encoding(False).GetBytes(s), .Type = type}
    End Function
    Public Shared Function Redirect(url As String) As Reply
        Return New Reply With {.Status = 302, .Location = url, .Type = "text/plain"}
    End Function
    Public Shared Function NotFound() As Reply
        Return New Reply With {.Status = 404, .Type = "text/plain", .Body = Encoding.ASCII.GetBytes("not found")}
    End Function
End Class

' What the routes see of a request: host (lower case, no port), path (up to the first "?" or
' "&"), the raw text after the first "?", and every k=v piece of "?"/"&"-separated text.
Public Class Req
    Public Host, Path, RawQuery As String
    Public Args As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Function Arg(name As String, Optional dflt As String = "") As String
        Dim v As String = Nothing
        Return If(Args.TryGetValue(name, v), v, dflt)
    End Function
    Public Function IntArg(name As String, dflt As Integer) As Integer
        Dim v As Integer
        Return If(Integer.TryParse(Arg(name), v), v, dflt)
    End Function
End Class

Public Module Program
    Const ListSize As Integer = 4      ' products per list page (艾淘宝 list pages)
    Const S8Size As Integer = 5        ' products per S8 result page
    Const MlsSize As Integer = 2       ' products per 美丽说 (page, tagid) slot
    Const RateSize As Integer = 3      ' reviews per review page

    Public Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 8118)
        Dim dataDir = Environment.GetEnvironmentVariable("WEBSTUB_DATA")
        If String.IsNullOrEmpty(dataDir) Then dataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        Catalog.Load(dataDir)
        CmsSite.Load(dataDir)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("WebStub: {0} products, listening on 127.0.0.1:{1}", Products.Count, port)
        Do
            Dim client = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(AddressOf Serve, client)
        Loop
    End Sub

#Region "HTTP"
    Private Function ReadLine(s As Stream) As String
        Dim buf As New List(Of Byte)
        Do
            Dim b = s.ReadByte()
            If b < 0 AndAlso buf.Count = 0 Then Return Nothing
            If b < 0 Then Exit Do
            If b = 10 Then Exit Do
            If b <> 13 Then buf.Add(CByte(b))
        Loop
        Return Encoding.UTF8.GetString(buf.ToArray)
    End Function

    Private Sub Serve(state As Object)
        Dim client = DirectCast(state, TcpClient)
        Try
            client.ReceiveTimeout = 15000
            Dim s = client.GetStream()
            Dim first = ReadLine(s)
            ' An empty first line ends the connection with no reply at all, whereas HTTP/1.1 asks
            ' a server to skip at least one empty line before the request line and go on reading.
            If String.IsNullOrEmpty(first) Then Return
            Dim parts = first.Split(" "c)
            Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Do
                Dim h = ReadLine(s)
                If String.IsNullOrEmpty(h) Then Exit Do
                Dim i = h.IndexOf(":"c)
                If i > 0 Then headers(h.Substring(0, i).Trim) = h.Substring(i + 1).Trim
            Loop
            Dim length As Integer
            ' Only a body announced by Content-Length is read, and it is then thrown away. A
            ' chunked request body, which HTTP/1.1 allows, is left unread, and a non-numeric or
            ' missing length means no body is read at all.
            If headers.ContainsKey("Content-Length") AndAlso Integer.TryParse(headers("Content-Length"), length) Then
                Dim body(length - 1) As Byte, got = 0
                While got < length
                    Dim n = s.Read(body, got, length - got)
                    If n <= 0 Then Exit While
                    got += n
                End While
            End If
            Dim rep As Reply
            ' CONNECT always gets 405 here, so no HTTPS tunnel is ever opened, unlike a real HTTP
            ' proxy, which tunnels to the named host and port. No request is forwarded upstream
            ' either: every answer is built locally by the routes below.
            If parts.Length < 2 OrElse parts(0) = "CONNECT" Then
                rep = New Reply With {.Status = 405, .Type = "text/plain"}
            Else
                ' Proxy requests carry an absolute URI; a direct request gives the Host header.
                Dim target = parts(1)
                ' A request without an absolute URI and without a Host header is served as if
                ' addressed to localhost. HTTP/1.1 instead requires a server to answer such a
                ' request with 400.
                If Not target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
                    target = "http://" & If(headers.ContainsKey("Host"), headers("Host"), "localhost") & target
                End If
                Try
                    rep = Route(Parse(New Uri(target)))
                Catch ex As Exception
                    Console.WriteLine("  error: " & ex.Message)
                    rep = New Reply With {.Status = 500, .Type = "text/plain", .Body = Encoding.UTF8.GetBytes(ex.Message)}
                End Try
            End If
            Console.WriteLine("{0} {1} -> {2}", parts(0), If(parts.Length > 1, parts(1), ""), rep.Status)
            Dim head As New StringBuilder
            head.AppendFormat("HTTP/1.1 {0} {1}" & vbCrLf, rep.Status, Reason(rep.Status))
            head.Append("Content-Type: " & rep.Type & vbCrLf)
            head.Append("Content-Length: " & rep.Body.Length & vbCrLf)
            If rep.Location IsNot Nothing Then head.Append("Location: " & rep.Location & vbCrLf)
            ' Each reply closes the connection after one exchange, so keep-alive and pipelined
            ' requests are not served, although HTTP/1.1 keeps connections open by default.
            head.Append("Connection: close" & vbCrLf & vbCrLf)
            Dim hb = Encoding.UTF8.GetBytes(head.ToString)
            s.Write(hb, 0, hb.Length)
            If parts(0) <> "HEAD" Then s.Write(rep.Body, 0, rep.Body.Length)
            s.Flush()
        Catch ex As Exception
            Console.WriteLine("  connection error: " & ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    Private Function Reason(code As Integer) As String
        Select Case code
            Case 200 : Return "OK"
            Case 302 : Return "Found"
            Case 404 : Return "Not Found"
            Case 405 : Return "Method Not Allowed"
            ' Any code not listed, including the 500 sent when a route throws, gets the reason
            ' phrase Error rather than its standard phrase, such as Internal Server Error.
            Case Else : Return "Error"
        End Select
    End Function

    Private Function Unescape(v As String) As String
        Try
            ' A plus sign becomes a space here in the path as well as in the query, whereas in
            ' URLs a plus means space only in form-encoded query text. Text that fails to unescape
            ' is kept as it came.
            Return Uri.UnescapeDataString(v.Replace("+", " "))
        Catch
            Return v
        End Try
    End Function

    Friend Function Parse(u As Uri) As Req
        Dim r As New Req With {.Host = u.Host.ToLowerInvariant}
        Dim pq = u.GetComponents(UriComponents.PathAndQuery, UriFormat.UriEscaped)
        Dim q = pq.IndexOf("?"c)
        r.RawQuery = If(q >= 0, Unescape(pq.Substring(q + 1)), "")
        ' The path ends at the first "&" as well as at the first "?", and later "?" characters
        ' split arguments just as "&" does. Standard URI syntax instead keeps "&" in a path
        ' literally and treats everything after the first "?" as one query. For example, "/a&x=1"
        ' gives the path "/a" and the argument x=1.
        Dim cut = pq.IndexOfAny({"?"c, "&"c})
        r.Path = Unescape(If(cut >= 0, pq.Substring(0, cut), pq))
        If cut >= 0 Then
            For Each piece In pq.Substring(cut + 1).Split("?"c, "&"c)
                Dim eq = piece.IndexOf("="c)
                If eq > 0 Then r.Args(Unescape(piece.Substring(0, eq))) = Unescape(piece.Substring(eq + 1))
            Next
        End If
        Return r
    End Function
#End Region

#Region "Routing"
    Friend Function Route(r As Req) As Reply
        If Regex.IsMatch(r.Path, "\.(jpe?g|png|gif)\b", RegexOptions.IgnoreCase) Then Return Image(r)
        ' A registered CMS site (data\sites.txt): its category lists and image helper (CmsSite.vb).
        If CmsSite.IsSite(r.Host) Then
            Dim site = CmsSite.Answer(r)
            If site IsNot Nothing Then Return site
        End If
        Select Case r.Host
            Case "www.google.com" : If r.Path = "/complete/search" Then Return Suggest(r.Arg("q"))
            Case "users.mjzj.com" : Return Mjzj(r)
            Case "www.qiying666.com"
                If r.Path.TrimEnd("/"c) = "/category" Then Return QiyingMenu()
                If r.Path.StartsWith("/category/") Then Return ListPage(r.Path.Substring(10).Trim("/"c), r)
            Case "www.meilishuo.com" : Return Meilishuo(r)
            Case "s8.taobao.com" : If r.Path = "/search" Then Return S8(r)
            Case "net.php" : If r.Arg("types") = "selectuser" Then Return NetPhp()
            Case "detail.1688.com" : Return Offer(r)
            Case "ml.meilijie.com" : If r.Path = "/url.php" Then Return Meilijie(r)
            Case "s.click.taobao.com"
                Dim p = FindProduct(r.Path.Trim("/"c).TrimStart("t"c))
                If p IsNot Nothing Then Return Reply.Redirect(ItemUrl(p))
            Case "item.taobao.com", "detail.tmall.com" : Return Item(r)
            Case "desc.taobao.com" : Return Desc(r)
        End Select
        If r.Host Like "shop*.taobao.com" OrElse r.Host = "page.taobao.com" Then Return Rates(r)
        ' The redirect chain answers on any host: /rd -> /tu?i=<escaped /rd2 URL>, /rd2 -> s.click.
        Select Case r.Path
            Case "/rd", "/rd2"
                Dim p = FindProduct(r.Arg("id"))
                If p Is Nothing Then Exit Select
                If r.Path = "/rd2" Then Return Reply.Redirect("http://s.click.taobao.com/t" & p.Id)
                Return Reply.Redirect("http://" & r.Host & "/tu?ali_trackid=2&i=" & Uri.EscapeDataString("http://" & r.Host & "/rd2?id=" & p.Id))
            Case "/tu" : Return Reply.Text("<html><body>跳转中</body></html>")
        End Select
        Return Reply.NotFound()
    End Function

    Private Function X(s As String) As String
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function
    Private Function J(s As String) As String
        Return """" & s.Replace("\", "\\").Replace("""", "\""") & """"
    End Function
    Private Function ItemUrl(p As Product) As String
        Return "http://item.taobao.com/item.htm?id=" & p.Id
    End Function
    Private Function PicUrl(p As Product, Optional size As String = "400x400") As String
        Return "http://img01.taobaocdn.com/bao/uploaded/i1/" & p.Id & ".jpg_" & size & ".jpg"
    End Function
    Private Function OfferUrl(p As Product) As String
        Return "http://detail.1688.com/offer/" & p.Id & ".html"
    End Function
#End Region

#Region "Suggestions, category pages"
    ' Form2 搜索: each suggestion as ['term',0]; words from words.txt that extend the query,
    ' then the query followed by words picked from the list by the query's hash.
    Private Function Suggest(q As String) As Reply
        q = q.Trim
        Dim terms As New List(Of String)
        If q.Length > 0 Then
            terms.AddRange(Words.Where(Function(w) w.StartsWith(q) AndAlso w <> q).Take(4))
            Dim start = Hash(q) Mod Words.Count
            For i = 0 To Words.Count - 1
                If terms.Count >= 8 Then Exit For
                Dim w = Words((start + i) Mod Words.Count)
                If Not q.Contains(w) AndAlso Not terms.Contains(q & w) Then terms.Add(q & w)
            Next
        End If
        Return Reply.Text("[" & String.Join(",", terms.Select(Function(t) "['" & t.Replace("'", "").Replace(",", "") & "',0]")) & "]",
                          "text/javascript; charset=utf-8")
    End Function

    ' users.mjzj.com: /aitaobao/ (index), /aitaobao/cat.aspx?aitaobao/c/N (heading page),
    ' /aitaobao/c/N[/S[/L]] (list page).
    Private Function Mjzj(r As Req) As Reply
        Dim p = r.Path.TrimEnd("/"c)
        If p = "/aitaobao" Then
            Dim sb As New StringBuilder("<html><head><title>爱淘宝分类</title></head><body>" & vbLf & "<div class=""cm-main"">" & vbLf)
            sb.Append("<div class=""cm-classification fn-clear"">")      ' one line up to the closing divs
            For Each t In Tops
                sb.AppendFormat("<div class=""cm-item""><h2><a target=""_blank"" href=""{0}"">{1}</a></h2><ul>", MjzjCatUrl(t), X(t.Name))
                For Each c In t.Children
                    sb.AppendFormat("<li><a href=""http://users.mjzj.com/aitaobao/c/{0}"">{1}</a></li>", c.Code.Replace("-", "/"), X(c.Name))
                Next
                sb.Append("</ul></div>")
            Next
            sb.Append(vbLf & "</div>" & vbLf & "</div>" & vbLf & "</body></html>")
            Return Reply.Text(sb.ToString)
        End If
        If p = "/aitaobao/cat.aspx" Then
            Dim top = FindCat(CodeOfPath(r.RawQuery))
            If top Is Nothing OrElse top.Code.Contains("-") Then Return Reply.NotFound()
            Dim sb As New StringBuilder("<html><head><title>" & X(top.Name) & "</title></head><body>")
            If CInt(top.Code) Mod 2 = 1 Then
                ' Layout 1: //li, first child's first child and second child's children carry "__".
                sb.Append("<div class=""hd"">" & X(top.Name) & "</div><div class=""bd""><ul>")
                For Each c In top.Children
                    sb.AppendFormat("<li><h3><a href=""{0}"" __=""{0}"">{1}</a></h3><div>", MjzjCatUrl(c), X(c.Name))
                    For Each l In c.Children
                        sb.AppendFormat("<a href=""{0}"" __=""{0}"">{1}</a>", MjzjCatUrl(l), X(l.Name))
                    Next
                    sb.Append("</div></li>")
                Next
                sb.Append("</ul></div>")
            Else
                ' Layout 2 (no li): /html/body/div[2]/div[4]/div, each child's first child carries "__".
                sb.Append("<div class=""hd"">" & X(top.Name) & "</div><div class=""bd""><div>热门</div><div>品牌</div><div>价格</div><div class=""cats""><div class=""list"">")
                For Each c In top.Children
                    sb.AppendFormat("<span><a href=""{0}"" __=""{0}"">{1}</a></span>", MjzjCatUrl(c), X(c.Name))
                Next
                sb.Append("</div></div></div>")
            End If
            Return Reply.Text(sb.Append("</body></html>").ToString)
        End If
        If p.StartsWith("/aitaobao/c/") Then Return ListPage(CodeOfPath(p.Substring(1)), r)
        Return Reply.NotFound()
    End Function

    ' "aitaobao/c/1/2" -> "1-2"
    Private Function CodeOfPath(s As String) As String
        Dim m = Regex.Match(s, "c/(\d+(?:/\d+)*)")
        Return If(m.Success, m.Groups(1).Value.Replace("/", "-"), "")
    End Function
    ' The part after "?" is what the program turns into http://users.mjzj.com/<part>.
    Private Function MjzjCatUrl(c As Cat) As String
        Return "http://users.mjzj.com/aitaobao/cat.aspx?aitaobao/c/" & c.Code.Replace("-", "/")
    End Function

    ' www.qiying666.com/category/: //div[@class="nav f-menu"]/div, a, ul/li/a/dl/dt, dl/dd/a (@cat-param).
    Private Function QiyingMenu() As Reply
        Dim sb As New StringBuilder("<html><head><title>分类</title></head><body><div class=""nav f-menu"">" & vbLf)
        For Each t In Tops
            sb.AppendFormat("<div class=""item""><a href=""/category/{0}"">{1}</a><ul>", t.Code, X(t.Name))
            For Each c In t.Children
                sb.AppendFormat("<li><a href=""/category/{0}""><dl><dt cat-param=""{0}"">{1}</dt>", c.Code, X(c.Name))
                For Each l In c.Children
                    sb.AppendFormat("<dd><a cat-param=""{0}"">{1}</a></dd>", l.Code, X(l.Name))
                Next
                sb.Append("</dl></a></li>")
            Next
            sb.Append("</ul></div>" & vbLf)
        Next
        Return Reply.Text(sb.Append("</div></body></html>").ToString)
    End Function

    ' A category's product list (page=n, 1-based), linking to detail.1688.com offers in the two
    ' forms the net.php rules match; an empty list past the end.
    Private Function ListPage(code As String, r As Req) As Reply
        If code <> "" AndAlso FindCat(code) Is Nothing Then Return Reply.NotFound()
        Dim all = InCat(code, r.Arg("q")), page = r.IntArg("page", 1)
        Dim sb As New StringBuilder("<html><head><title>商品列表</title></head><body><ul class=""offers"">" & vbLf)
        For Each p In PageOf(all, page, ListSize)
            If CInt(p.Id) Mod 2 = 0 Then
                sb.AppendFormat("<li><a class=""title"" href=""{0}"">{1}</a> <span class=""price"">{2}</span></li>" & vbLf, OfferUrl(p), X(p.Title), p.Price)
            Else
                sb.AppendFormat("<li><div class=""title"" data-url=""{0}"">{1}</div> <span class=""price"">{2}</span></li>" & vbLf, OfferUrl(p).Substring(5), X(p.Title), p.Price)
            End If
        Next
        sb.Append("</ul>")
        If page * ListSize < all.Count Then sb.AppendFormat("<a class=""next"" href=""?page={0}"">下一页</a>", page + 1)
        Return Reply.Text(sb.Append("</body></html>").ToString)
    End Function
#End Region

#Region "Sources: 美丽说, S8, 艾淘宝"
    ' www.meilishuo.com: list (any path, cat=, page= 0-based, tagid=0..7) as {"cd":[{"c":...}]},
    ' /share/item/<id> (GOODS_ACTIVITY_INFO), /daogou/<id> ("daogou_url").
    Private Function Meilishuo(r As Req) As Reply
        Dim m = Regex.Match(r.Path, "^/(share/item|daogou)/(\d+)")
        If m.Success Then
            Dim p = FindProduct(m.Groups(2).Value)
            If p Is Nothing Then Return Reply.NotFound()
            If m.Groups(1).Value = "daogou" Then
                Return Reply.Text("<html><body><script>var DAOGOU = {""goods_id"":" & J(p.Id) & ",""daogou_url"":" & J(DaogouUrl(p)) & "}</script></body></html>")
            End If
            Dim info = "{""goodsinfo"":{""product_name"":" & J(p.Title) & ",""product_price"":" & J(p.Price) & ",""product_pic1"":" & J(PicUrl(p)) &
                       "},""c"":" & J("http://www.meilishuo.com/daogou/" & p.Id) & ",""product_city"":" & J(p.City) &
                       ",""share_link"":" & J("http://img.meilishuo.net/pic/_o/" & p.Id & "_300x300.jpg") & ",""brand_name"":" & J(p.Brand) & "}"
            Return Reply.Text("<html><head><title>" & X(p.Title) & "</title></head><body>" & vbLf & "<script>" & vbLf &
                              "var GOODS_ACTIVITY_INFO = " & info.Replace(";", ",") & ";" & vbLf & "</script>" & vbLf & "</body></html>")
        End If
        Dim all = InCat(r.Arg("cat"), r.Arg("q"))
        Dim slot = r.IntArg("page", 0) * 8 + Math.Min(Math.Max(r.IntArg("tagid", 0), 0), 7)
        Dim items = all.Skip(slot * MlsSize).Take(MlsSize).Select(Function(p) "{""c"":" & J("http://www.meilishuo.com/share/item/" & p.Id) & ",""id"":" & J(p.Id) & "}")
        Return Reply.Text("{""cd"":[" & String.Join(",", items) & "],""total"":" & all.Count & "}", "application/json; charset=utf-8")
    End Function
    ' The item's own page, as the guide links it.
    Private Function DaogouUrl(p As Product) As String
        Return ItemUrl(p)
    End Function

    ' s8.taobao.com/search: cat= or Class_id= (category code), q= (keyword), page= (1-based).
    Private Function S8(r As Req) As Reply
        Dim byClass = r.Args.ContainsKey("Class_id")
        Dim code = If(byClass, r.Arg("Class_id"), r.Arg("cat")), q = r.Arg("q"), page = r.IntArg("page", 1)
        Dim all = InCat(code, q)
        Dim sb As New StringBuilder("<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<S8_Search><SearchResult>" & vbLf)
        For Each p In PageOf(all, page, S8Size)
            sb.AppendFormat("<Contribute_List ContributeURL=""{0}""><PageTitle>{1}</PageTitle><ComLinks ComLinksURL=""{2}"">{3}</ComLinks>" &
                            "<PicInfo PicText=""{4}""/><TagPrice>淘宝价：{5}</TagPrice><Keyword ComLinksURL=""{6}"">{1}</Keyword></Contribute_List>" & vbLf,
                            p.Id, X(p.Shop), X(ItemUrl(p)), X(p.Title), X(PicUrl(p, "120x120")), p.Price, "http://shop" & p.ShopId & ".taobao.com/")
        Next
        sb.AppendFormat("</SearchResult><PageInfo><TotalCount>{0}</TotalCount>", all.Count)
        If page * S8Size < all.Count Then
            Dim nxt = If(byClass, "Class_id=", "cat=") & Uri.EscapeDataString(code) & If(q <> "", "&q=" & Uri.EscapeDataString(q), "") & "&page=" & (page + 1)
            If byClass Then nxt = "http://s8.taobao.com/search?" & nxt
            sb.AppendFormat("<NextPageUrl ComLinksURL=""{0}""/>", X(nxt))
        End If
        Return Reply.Text(sb.Append("</PageInfo></S8_Search>").ToString, "text/xml; charset=utf-8")
    End Function

    ' net.php?types=selectuser: "|"-joined rules, group 1 the link, group 2 the item id.
    Private Function NetPhp() As Reply
        Return Reply.Text("href=""(http://detail\.1688\.com/offer/(\d+)\.html)""|data-url=""(//detail\.1688\.com/offer/(\d+)\.html)""", "text/plain; charset=utf-8")
    End Function

    ' detail.1688.com/offer/<id>.html: a page holding layout 1 (even id, <fixed offer_id>) or layout 2
    ' (odd id, <item-sku-image data-property="产品名称:...;">), the other fields inside.
    Private Function Offer(r As Req) As Reply
        Dim m = Regex.Match(r.Path, "^/offer/(\d+)\.html$")
        Dim p = If(m.Success, FindProduct(m.Groups(1).Value), Nothing)
        If p Is Nothing Then Return Reply.NotFound()
        ' Shops with an odd id keep their pictures as PNG.
        Dim pic = "http://cbu01.alicdn.com/img/ibank/" & p.Id & If(CInt(p.ShopId) Mod 2 = 1, ".png", ".jpg_400x400.jpg")
        Dim shopUrl = "http://shop" & p.ShopId & ".1688.com/"
        If CInt(p.Id) Mod 2 = 0 Then
            Return Reply.Text(String.Format("<html><body><fixed offer_id=""{0}"" member_id=""{1}"">" & vbLf & "<item-sku-image fullpath-image=""{2}""/>" & vbLf &
                "<sku-price>{3}-{4}</sku-price>" & vbLf & "<fixed-categoryid categoryid=""{5}"">{1}</fixed-categoryid>" & vbLf & "</fixed></body></html>",
                X(p.Title), X(p.Shop), pic, p.Price, (CDec(p.Price) + 10D).ToString("0.00"), shopUrl))
        End If
        Return Reply.Text(String.Format("<html><body><item-sku-image data-property=""产品名称:{0};品牌:{1};产地:{2};"">" & vbLf &
            "<script>var iDetailData = {{""calculatedPrice"":""{3}"", ""calculatedSign"":""元""}}</script>" & vbLf &
            "<history-price data-imgs=""{4}""/>" & vbLf & "<sku-price>{3}</sku-price>" & vbLf &
            "<Fixed_Category_ID categoryid=""{5}""><span>{6}</span></Fixed_Category_ID>" & vbLf & "</item-sku-image></body></html>",
            X(p.Title), X(p.Brand), X(p.City), p.Price, pic, shopUrl, X(p.Shop)))
    End Function
#End Region

#Region "Affiliate links, item and review pages"
    ' ml.meilijie.com/url.php?mlj_pid=..&url=<title>: one row per matching product and per id form
    ' the sources use (item id; 美丽说 daogou URL), with the s.click link in <td class="l red">.
    Private Function Meilijie(r As Req) As Reply
        Dim t = r.Arg("url").Trim
        Dim found = Products.Where(Function(p) p.Title = t).ToList
        If found.Count = 0 AndAlso t.Length > 0 Then found = Products.Where(Function(p) p.Title.Contains(t) OrElse t.Contains(p.Title)).ToList
        Dim sb As New StringBuilder("<html><head><title>淘客链接</title></head><body><table class=""list"">" & vbLf & "<tr><th>商品</th><th>价格</th><th>推广链接</th></tr>" & vbLf)
        For Each p In found
            For Each id In {p.Id, DaogouUrl(p)}
                sb.AppendFormat("<tr id=""item_id_{0}""><td class=""l"">{1}</td><td class=""l"">{2}</td><td class=""l red"">http://s.click.taobao.com/t{3}</td></tr>" & vbLf,
                                id, X(p.Title), p.Price, p.Id)
            Next
        Next
        Return Reply.Text(sb.Append("</table><p>pid: " & X(r.Arg("mlj_pid")) & "</p></body></html>").ToString)
    End Function

    Private Function ItemOf(r As Req) As Product
        Dim id = r.Arg("id")
        If id = "" Then id = Regex.Match(r.Path, "(\d+)\.htm").Groups(1).Value
        Return FindProduct(id)
    End Function

    ' item.taobao.com/item.htm?id=N (also /item/N.htm): shop-name link (the description) and shopId.
    Private Function Item(r As Req) As Reply
        Dim p = ItemOf(r)
        If p Is Nothing Then Return Reply.NotFound()
        Return Reply.Text(String.Format("<html><head><title>{0}-淘宝网</title></head><body>" & vbLf &
            "<script>var g_config = {{shopId: {1}, itemId: {2}, sellerId: 7{1}}}; var userid = ""7{1}"";</script>" & vbLf &
            "<div class=""tb-detail-hd""><h1>{0}</h1></div>" & vbLf & "<div class=""tb-price"">¥{3}</div>" & vbLf &
            "<div class=""shop-name""><span>{4}</span>" & vbLf & "<a href=""http://desc.taobao.com/desc.htm?id={2}"" target=""_blank"">{4}</a></div>" & vbLf &
            "<img id=""J_ImgBooth"" src=""{5}""/>" & vbLf & "</body></html>", X(p.Title), p.ShopId, p.Id, p.Price, X(p.Shop), PicUrl(p)))
    End Function

    ' desc.taobao.com/desc.htm?id=N: the description fragment (the program drops its last 3 characters).
    Private Function Desc(r As Req) As Reply
        Dim p = ItemOf(r)
        If p Is Nothing Then Return Reply.NotFound()
        Return Reply.Text(String.Format("<div class=""desc""><p>{0}</p><p>品牌：{1}，产地：{2}，价格：{3}元</p><p><img src=""{4}""/></p></div>" & vbLf & vbLf & vbLf,
                                        X(p.Title), X(p.Brand), X(p.City), p.Price, "http://img01.taobaocdn.com/bao/uploaded/i2/" & p.Id & "_d1.jpg"))
    End Function

    ' shop<shopId>.taobao.com/mall-list.htm?search=y&cat=<id>&currentPage=n (or
    ' page.taobao.com/p/searchItemSimple.htm?...&cat=<id>&currentPage=n): 2-7 reviews per product,
    ' RateSize to a page, a page without blocks past the end.
    Private Function Rates(r As Req) As Reply
        Dim p = FindProduct(r.Arg("cat"))
        If p Is Nothing OrElse (r.Host <> "page.taobao.com" AndAlso r.Host <> "shop" & p.ShopId & ".taobao.com") Then Return Reply.NotFound()
        Dim total = 2 + CInt(p.Id) Mod 6, page = Math.Max(r.IntArg("currentPage", 1), 1)
        Dim sb As New StringBuilder("<html><head><title>评价</title></head><body><div id=""reviews"">" & vbLf)
        For i = (page - 1) * RateSize To Math.Min(total, page * RateSize) - 1
            Dim d = New DateTime(2024, 1, 1).AddDays(CInt(p.Id) Mod 30 + i * 3).AddMinutes(i * 37)
            sb.AppendFormat("<div class=""rate-tabbody""><table><tr><td class=""tb-rate-price tb-rate-list"">{0}</td><td><div class=""appahm-util"">//rate.taobao.com/user-rate-{1}.htm</div>" &
                            "<span class=""tb-rev-title"">{2}</span></td><td><a href=""http://img01.taobaocdn.com/bao/rate/{3}_{4}.jpg"">晒图</a></td></tr></table></div>" & vbLf,
                            d.ToString("yyyy-MM-dd HH:mm:ss"), Hash(p.Id & "/" & i), X(Reviews((CInt(p.Id) + i) Mod Reviews.Count)), p.Id, i + 1)
        Next
        Return Reply.Text(sb.Append("</div></body></html>").ToString)
    End Function
#End Region

#Region "Images"
    ' Any path with .jpg/.jpeg/.png/.gif: a generated image, its colour from the path, the
    ' product title (first catalogue id in the path) drawn on it, size from "_WxH" (default 240).
    Private Function Image(r As Req) As Reply
        Dim w = 240, h = 240
        Dim m = Regex.Match(r.Path, "_(\d+)x(\d+)")
        If m.Success Then w = Math.Min(Math.Max(CInt(m.Groups(1).Value), 16), 800) : h = Math.Min(Math.Max(CInt(m.Groups(2).Value), 16), 800)
        Dim label = Path.GetFileName(r.Path)
        For Each idm As Match In Regex.Matches(r.Path, "\d{5}")
            Dim p = FindProduct(idm.Value)
            If p IsNot Nothing Then label = p.Title : Exit For
        Next
        Dim hs = Hash(r.Host & r.Path)
        Dim ext = Regex.Matches(r.Path.ToLowerInvariant, "\.(jpe?g|png|gif)\b").Cast(Of Match).Last.Groups(1).Value
        Dim fmt = If(ext = "png", Imaging.ImageFormat.Png, If(ext = "gif", Imaging.ImageFormat.Gif, Imaging.ImageFormat.Jpeg))
        Using bmp As New Bitmap(w, h), g = Graphics.FromImage(bmp), ms As New MemoryStream
            g.Clear(Color.FromArgb(64 + hs Mod 160, 64 + (hs \ 160) Mod 160, 64 + (hs \ 25600) Mod 160))
            Try
                Using f As New Font(FontFamily.GenericSansSerif, Math.Max(8, w \ 16))
                    g.DrawString(label, f, Brushes.White, New RectangleF(4, 4, w - 8, h - 8))
                End Using
            Catch ex As Exception
            End Try
            bmp.Save(ms, fmt)
            Return New Reply With {.Body = ms.ToArray, .Type = "image/" & If(ext.StartsWith("jp"), "jpeg", ext)}
        End Using
    End Function
#End Region
End Module

' Stand-in web server for tests and manual runs (WebStub); not part of the program.
' The own endpoints of the CMS sites listed in data\sites.txt ("host|database"), answered from
' that site's MariaDB database on 127.0.0.1 (user cms, password cms; see stubs/cms.sql):
'  - the category list of each system type (the paths of GetCategory, Runing.CategoryTrees.vb), as a
'    DataTable written with its schema (table "category") that DataSet.ReadXml reads back,
'    with the columns the Set*ArcType tree builders read, plus favo_id, which they all sort by;
'  - the image helper GET /getpic.php?urls=<items joined by "|">&do=down, answering a JSON
'    array {"index":i,"size":bytes,"wh":"w,h"} or {"index":i,"error":"..."} per item.
Imports System.Data
Imports System.Xml
Imports MySql.Data.MySqlClient

Public Module CmsSite
    Private ReadOnly Sites As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ' One system type's category list: where it is asked for, the table (by name ending) and
    ' its id / parent / name columns (first one found), and the reply's columns.
    Private Class Kind
        Public Type As Integer
        Public Matches As Func(Of Req, Boolean)
        Public TableEnd As String
        Public IdCols, ParentCols, NameCols As String()
        Public OutParent, OutName, OutId As String   ' OutParent Nothing: no parent column
        Public ParentIsFavo As Boolean                ' DedeCMS, WordPress: favo_id is the parent
    End Class

    Private ReadOnly Kinds As Kind() = {
        New Kind With {.Type = 1, .TableEnd = "arctype", .IdCols = {"id"}, .ParentCols = {"reid"}, .NameCols = {"typename"},
                       .OutParent = "favo_id", .OutName = "favo_title", .OutId = "arcID", .ParentIsFavo = True,
                       .Matches = Function(r) r.Path = "/plus/carbuyaction.php" AndAlso r.Arg("fmdo") = "user" AndAlso
                                              r.Arg("dopost").StartsWith("getSortList") AndAlso r.Args.ContainsKey("ChannelID")},
        New Kind With {.Type = 2, .TableEnd = "terms", .IdCols = {"term_id", "id"}, .ParentCols = {}, .NameCols = {"name"},
                       .OutParent = "favo_id", .OutName = "name", .OutId = "XPath", .ParentIsFavo = True,
                       .Matches = Function(r) r.Path = "/wp-admin/post.php" AndAlso r.Args.ContainsKey("post") AndAlso r.Arg("action").EndsWith("edit")},
        New Kind With {.Type = 3, .TableEnd = "fanwe_deal_cate", .IdCols = {"id"}, .ParentCols = {"pid", "parent_id"}, .NameCols = {"name", "title"},
                       .OutParent = "catOrder", .OutName = "catName", .OutId = "catID",
                       .Matches = Function(r) r.Path = "/manage.php" AndAlso r.Arg("mod") = "release" AndAlso r.Arg("acc") = "class"},
        New Kind With {.Type = 4, .TableEnd = "forum_forum", .IdCols = {"fid"}, .ParentCols = {"fup"}, .NameCols = {"name"},
                       .OutParent = "fup", .OutName = "name", .OutId = "fid",
                       .Matches = Function(r) r.Path = "/forum.php" AndAlso r.Arg("mod").StartsWith("post") AndAlso r.Arg("action") = "newthread"},
        New Kind With {.Type = 5, .TableEnd = "forums", .IdCols = {"fid"}, .ParentCols = {"fup"}, .NameCols = {"name"},
                       .OutParent = "fup", .OutName = "name", .OutId = "fid",
                       .Matches = Function(r) r.Path = "/job.php" AndAlso r.Arg("action").StartsWith("topost") AndAlso r.Args.ContainsKey("nextUrl")},
        New Kind With {.Type = 6, .TableEnd = "enewsclass", .IdCols = {"classid"}, .ParentCols = {"bclassid"}, .NameCols = {"classname"},
                       .OutParent = "pid", .OutName = "typename", .OutId = "tid",
                       .Matches = Function(r) Regex.IsMatch(r.Path, "^/admin.*/article_add\.php$")},
        New Kind With {.Type = 7, .TableEnd = "category", .IdCols = {"catid"}, .ParentCols = {"parentid"}, .NameCols = {"catname"},
                       .OutParent = "parentid", .OutName = "name", .OutId = "catId",
                       .Matches = Function(r) r.Path = "/member/index.php" AndAlso r.Arg("m") = "content" AndAlso r.Arg("c") = "content" AndAlso
                                              r.Arg("a") = "add" AndAlso r.Arg("menuid") = "8"}
    }

    Public Sub Load(dir As String)
        Dim f = Path.Combine(dir, "sites.txt")
        If Not IO.File.Exists(f) Then Return
        For Each line In IO.File.ReadAllLines(f, Encoding.UTF8)
            Dim t = line.Trim
            If t.Length = 0 OrElse t.StartsWith("#") Then Continue For
            Dim p = t.Split("|"c)
            If p.Length >= 2 Then Sites(p(0).Trim) = p(1).Trim
        Next
        Console.WriteLine("WebStub: {0} CMS site(s): {1}", Sites.Count, String.Join(", ", Sites.Keys))
    End Sub

    Public Function IsSite(host As String) As Boolean
        Return Sites.ContainsKey(host)
    End Function

    ' Nothing when the path is none of a site's endpoints (the caller goes on routing).
    Public Function Answer(r As Req) As Reply
        If r.Path = "/getpic.php" Then Return GetPic(r)
        Dim k = Kinds.FirstOrDefault(Function(e) e.Matches(r))
        If k Is Nothing Then Return Nothing
        Return Reply.Text(CategoryXml(k, Sites(r.Host)), "text/xml; charset=utf-8")
    End Function

#Region "Category lists"
    Private Function Open(database As String) As MySqlConnection
        Dim conn As New MySqlConnection("Server=127.0.0.1;Port=3306;User Id=cms;Password=cms;Database=" & database & ";SslMode=None;CharSet=utf8")
        conn.Open()
        Return conn
    End Function

    Private Function FindCol(t As DataTable, names As String()) As String
        For Each n In names
            If t.Columns.Contains(n) Then Return t.Columns(n).ColumnName
        Next
        Return Nothing
    End Function

    ' The reply table: its columns typed (ids Int32), filled from the site's category table
    ' when the database holds one with the needed columns, else left empty.
    Private Function CategoryXml(k As Kind, database As String) As String
        Dim outT As New DataTable("category")
        If k.OutParent IsNot Nothing Then outT.Columns.Add(k.OutParent, GetType(Integer))
        outT.Columns.Add(k.OutName, GetType(String))
        outT.Columns.Add(k.OutId, GetType(Integer))
        If Not k.ParentIsFavo Then outT.Columns.Add("favo_id", GetType(Integer))

        Using conn = Open(database)
            Dim tables As New List(Of String)
            Using rd = New MySqlCommand("SHOW TABLES", conn).ExecuteReader
                While rd.Read
                    tables.Add(rd.GetString(0))
                End While
            End Using
            For Each name In tables.Where(Function(e) e.ToLowerInvariant.EndsWith(k.TableEnd))
                Dim src As New DataTable
                Call New MySqlDataAdapter("SELECT * FROM `" & name.Replace("`", "``") & "`", conn).Fill(src)
                Dim idCol = FindCol(src, k.IdCols), nameCol = FindCol(src, k.NameCols)
                Dim parentCol = FindCol(src, k.ParentCols)
                If idCol Is Nothing OrElse nameCol Is Nothing OrElse (k.ParentCols.Length > 0 AndAlso parentCol Is Nothing) Then Continue For
                Fill(outT, k, src, idCol, parentCol, nameCol)
                Exit For
            Next
        End Using

        Dim ds As New DataSet("categories")
        ds.Tables.Add(outT)
        Using ms As New MemoryStream
            Using w = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False), .Indent = True})
                ds.WriteXml(w, XmlWriteMode.WriteSchema)
            End Using
            Return Encoding.UTF8.GetString(ms.ToArray)
        End Using
    End Function

    Private Sub Fill(outT As DataTable, k As Kind, src As DataTable, idCol As String, parentCol As String, nameCol As String)
        ' Rows in id order; a parent is an id, or a name.
        Dim rows = src.Rows.Cast(Of DataRow).
            Select(Function(d) New With {.Id = ToInt(d(idCol)), .Name = CStr(If(IsDBNull(d(nameCol)), "", d(nameCol))),
                                         .Parent = If(parentCol Is Nothing, "0", CStr(If(IsDBNull(d(parentCol)), "0", d(parentCol))).Trim)}).
            Where(Function(e) e.Id > 0).OrderBy(Function(e) e.Id).ToList
        Dim ids As New HashSet(Of Integer)(rows.Select(Function(e) e.Id))
        Dim byName As New Dictionary(Of String, Integer)
        For Each e In rows
            If Not byName.ContainsKey(e.Name) Then byName(e.Name) = e.Id
        Next
        Dim parentOf As New Dictionary(Of Integer, Integer)
        For Each e In rows
            Dim p As Integer
            If Integer.TryParse(e.Parent, p) Then
                If Not ids.Contains(p) Then p = 0
            ElseIf Not byName.TryGetValue(e.Parent, p) Then
                p = 0
            End If
            If p = e.Id Then p = 0
            parentOf(e.Id) = p
        Next
        ' A chain of parents that loops would make the program's tree builders recurse for ever:
        ' such a row goes to the top.
        For Each e In rows
            Dim seen As New HashSet(Of Integer) From {e.Id}
            Dim cur = parentOf(e.Id)
            While cur <> 0
                If Not seen.Add(cur) Then parentOf(e.Id) = 0 : Exit While
                cur = parentOf(cur)
            End While
        Next
        Dim order = 0
        For Each e In rows
            order += 1
            Dim nr = outT.NewRow
            If k.OutParent IsNot Nothing Then nr(k.OutParent) = parentOf(e.Id)
            nr(k.OutName) = e.Name
            nr(k.OutId) = e.Id
            If Not k.ParentIsFavo Then nr("favo_id") = order
            outT.Rows.Add(nr)
        Next
    End Sub

    Private Function ToInt(v As Object) As Integer
        Dim i As Integer
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        Return If(Integer.TryParse(CStr(v).Trim, i), i, 0)
    End Function
#End Region

#Region "Image helper"
    ' urls items: "第<i>个文件信息：<picture url>，文件来源：<target path>" or
    ' "第<i>个文件的缩略图信息：<picture url>，文件来源：<target path>，缩略图尺寸：&width=N" (or &height=N).
    ' Each picture is fetched from this server's own routes (in-process); a thumbnail is shrunk
    ' to the given width or height (never enlarged) and reported at its new size.
    Private ReadOnly ItemRx As New Regex("^第(\d+)个文件(的缩略图)?信息：(.*?)，文件来源：(.*?)(?:，缩略图尺寸：(.*))?$", RegexOptions.Singleline)

    Private Function GetPic(r As Req) As Reply
        Dim q = r.RawQuery
        If q.StartsWith("urls=", StringComparison.OrdinalIgnoreCase) Then q = q.Substring(5)
        If q.EndsWith("&do=down", StringComparison.OrdinalIgnoreCase) Then q = q.Substring(0, q.Length - 8)
        Dim out As New List(Of String)
        For Each item In q.Split("|"c)
            If item.Trim.Length = 0 Then Continue For
            Dim m = ItemRx.Match(item.Trim)
            If Not m.Success Then Continue For
            Dim index = m.Groups(1).Value, url = m.Groups(3).Value.Trim
            Try
                Dim data = Fetch(url)
                Using ms As New MemoryStream(data), img = Drawing.Image.FromStream(ms)
                    Dim w = img.Width, h = img.Height
                    If m.Groups(2).Success Then
                        Dim sw = Regex.Match(m.Groups(5).Value, "width=(\d+)"), sh = Regex.Match(m.Groups(5).Value, "height=(\d+)")
                        If sw.Success AndAlso CInt(sw.Groups(1).Value) > 0 AndAlso w > CInt(sw.Groups(1).Value) Then
                            h = Math.Max(1, CInt(h * CInt(sw.Groups(1).Value) / w)) : w = CInt(sw.Groups(1).Value)
                        ElseIf Not sw.Success AndAlso sh.Success AndAlso CInt(sh.Groups(1).Value) > 0 AndAlso h > CInt(sh.Groups(1).Value) Then
                            w = Math.Max(1, CInt(w * CInt(sh.Groups(1).Value) / h)) : h = CInt(sh.Groups(1).Value)
                        End If
                        If w <> img.Width OrElse h <> img.Height Then
                            Using thumb As New Bitmap(img, w, h), tms As New MemoryStream
                                thumb.Save(tms, img.RawFormat)
                                data = tms.ToArray
                            End Using
                        End If
                    End If
                    out.Add(String.Format("{{""index"":{0},""size"":{1},""wh"":""{2},{3}""}}", index, data.Length, w, h))
                End Using
            Catch ex As Exception
                out.Add(String.Format("{{""index"":{0},""error"":{1}}}", index, Js("无法获取图片 " & url & "：" & ex.Message)))
            End Try
        Next
        Return Reply.Text("[" & String.Join(",", out) & "]", "application/json; charset=utf-8")
    End Function

    Private Function Fetch(url As String) As Byte()
        If Not url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then url = "http://" & url.TrimStart("/"c)
        Dim rep = Program.Route(Program.Parse(New Uri(url)))
        If rep.Status <> 200 OrElse Not rep.Type.StartsWith("image/") Then Throw New Exception("HTTP " & rep.Status)
        Return rep.Body
    End Function

    Private Function Js(s As String) As String
        Dim sb As New StringBuilder("""")
        For Each ch In s
            Select Case ch
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case Else
                    If AscW(ch) < 32 Then sb.AppendFormat("\u{0:x4}", AscW(ch)) Else sb.Append(ch)
            End Select
        Next
        Return sb.Append("""").ToString
    End Function
#End Region
End Module

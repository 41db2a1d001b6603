Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient

''' <summary>
''' The program's shared helpers: one facade over a registered CMS site (Website), text helpers,
''' file helpers and the account values of this copy.
''' </summary>
Public Module 公共

#Region "账号信息"
    ' The account values of an unregistered copy. Only the sign-in service could raise them, and
    ' it is not part of this program: levels stay 0 and the site lists stay empty.
    Public Const VersionLevel As String = "0"
    Public Const 版本号 As String = "0"
    Public Const UserLevel As String = "0"
    Public Const 上次激活时间_天 As String = "0"
    Public Const Databases As String = ""
    Public Const DataBasesCount As String = "0"
    Public Const BuiltInSites As String = ""
    Public Const 网站默认分类 As String = ""
    Public Const SupportedSites As String = ""
    Public Const BodyCodeSet As String = ""
    Public Const RunningXiaoErCode As String = "0"
    Public Const 免域名 As String = "0"
    Public Const ShowTip As String = "0"
    Public Const ajo As Boolean = False
#End Region

    ''' <summary>
    ''' UTF-8 is the encoding ReadFileContent reads with and the encoding aur uses to write the Ids
    ''' files.
    ''' </summary>
    Public ReadOnly DefaultEncoding As Encoding = Encoding.UTF8
    ''' <summary>Keys of the task files and of the result files.</summary>
    Public Const FileKey As String = "cyrivel.AcquisitionTask"
    Public Const ajf As String = "cyrivel.AcquisitionResult"

#Region "文件"
    Public Function GetString(ByVal path As String, ByVal enc As Encoding) As String
        ' A missing file gives an empty string instead of an exception, so callers cannot tell a
        ' missing file from an empty one.
        If Not File.Exists(path) Then Return String.Empty
        Return File.ReadAllText(path, enc)
    End Function

    Public Function ReadFileContent(ByVal path As String) As String
        Return GetString(path, DefaultEncoding)
    End Function

    Public Sub SaveIniFile(ByVal content As String, ByVal path As String, ByVal enc As Encoding)
        ' The folder is created first, and CreateDirectory does nothing when it already exists.
        ' The path must have a folder part, because only its directory name is passed here.
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, content, enc)
    End Sub

    Public Sub RemoveApplicationFolder(ByVal path As String)
        ' Deletes recursively, and does nothing when the folder is missing.
        If Directory.Exists(path) Then Directory.Delete(path, True)
    End Sub

    Public Sub 清空临时文件夹(ByVal path As String)
        ' Only the contents are removed. The folder itself stays, with its files deleted first and
        ' then each subfolder with everything in it.
        If Not Directory.Exists(path) Then Exit Sub
        For Each f As String In Directory.GetFiles(path)
            File.Delete(f)
        Next
        For Each d As String In Directory.GetDirectories(path)
            Directory.Delete(d, True)
        Next
    End Sub

    ''' <summary>AES over UTF-8 text; the result is Base64 of a random IV followed by the cipher text.</summary>
    Private Function Encrypt(ByVal text As String, ByVal key As String) As String
        Using aes As Aes = Aes.Create()
            ' The passphrase is hashed with SHA-256 into a 32-byte key, so AES runs with a 256-bit
            ' key and any key length works. Decrypt must hash the same text.
            aes.Key = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(key))
            ' A fresh IV on every call makes the same text encrypt differently each time. The IV
            ' goes in front of the cipher text so Decrypt can recover it.
            aes.GenerateIV()
            Dim data = Encoding.UTF8.GetBytes(text)
            Dim cipher = aes.CreateEncryptor().TransformFinalBlock(data, 0, data.Length)
            ' With the default PKCS7 padding, 5 bytes of text become one 16-byte block. With the
            ' 16-byte IV that makes 32 bytes, written as 44 Base64 characters.
            Return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray)
        End Using
    End Function

    Private Function Decrypt(ByVal text As String, ByVal key As String) As String
        ' Trim drops whitespace such as a trailing line break in the file before the Base64 is
        ' decoded.
        Dim data = Convert.FromBase64String(text.Trim)
        Using aes As Aes = Aes.Create()
            aes.Key = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(key))
            ' The first 16 bytes are the IV that Encrypt prepended, and the rest from offset 16 is
            ' the cipher text.
            aes.IV = data.Take(16).ToArray
            Return Encoding.UTF8.GetString(aes.CreateDecryptor().TransformFinalBlock(data, 16, data.Length - 16))
        End Using
    End Function

    Public Sub EncryptFile(ByVal text As String, ByVal path As String, ByVal key As String)
        ' Base64 output is plain ASCII, which is why the file is written and read back as ASCII.
        SaveIniFile(Encrypt(text, key), path, Encoding.ASCII)
    End Sub

    Public Function DecryptFile(ByVal path As String, ByVal key As String) As String
        Return Decrypt(File.ReadAllText(path, Encoding.ASCII), key)
    End Function

    ''' <summary>Writes a result file, encrypted with key.</summary>
    Public Sub ajr(ByVal text As String, ByVal path As String, ByVal key As String)
        EncryptFile(text, path, key)
    End Sub

    ''' <summary>The text of a result file, decrypted with key.</summary>
    Public Function ajr(ByVal text As String, ByVal key As String) As String
        ' Unlike DecryptFile, this overload takes the encrypted text itself, not a file path.
        Return Decrypt(text, key)
    End Function

    ''' <summary>A fetched page as XML; Nothing when it cannot be read.</summary>
    Public Function ajr(ByVal url As String, ByVal enc As Encoding, ByVal cookie As Net.CookieContainer, ByVal proxy As Net.WebProxy) As Xml.XmlDocument
        ' The three ajr overloads are told apart only by their parameter lists: write a file,
        ' decrypt text, or fetch a page.
        Return GetXmlDocument(url, enc, cookie, proxy)
    End Function

    Public Function GetXmlDocument(ByVal url As String, ByVal enc As Encoding, ByVal cookie As Net.CookieContainer, ByVal proxy As Net.WebProxy) As Xml.XmlDocument
        Dim html As String = Runing.ReadUrl(url, cookie, proxy, enc, True, False, Nothing)
        ' An empty download counts as failure and yields Nothing instead of an empty document.
        If html.Length = 0 Then Return Nothing
        Return SetXML(html)
    End Function

    ''' <summary>An HTML (or XML) page as an XmlDocument, repaired by HtmlAgilityPack.</summary>
    Public Function SetXML(ByVal html As String) As Xml.XmlDocument
        Dim doc As New Xml.XmlDocument
        Try
            ' Well-formed XML is loaded directly. HtmlAgilityPack is used only when this throws an
            ' XmlException.
            doc.LoadXml(html)
        Catch ex As Xml.XmlException
            Dim page As New HtmlAgilityPack.HtmlDocument
            ' OptionOutputAsXml makes Save write XML that LoadXml accepts. If even that output
            ' fails to parse, the exception leaves this function.
            page.OptionOutputAsXml = True
            page.LoadHtml(html)
            Using w As New StringWriter
                page.Save(w)
                doc.LoadXml(w.ToString)
            End Using
        End Try
        Return doc
    End Function
#End Region

    Public Class StringHelper
        ' The first GB2312 code of each initial letter's block (the level-1 characters are
        ' ordered by pinyin).
        Private Shared ReadOnly Bounds As Integer() = {45217, 45253, 45761, 46318, 46826, 47010, 47297, 47614, 48119, 49062, 49324, 49896, 50371, 50614, 50622, 50906, 51387, 51446, 52218, 52698, 52980, 53689, 54481, 55290}
        Private Const Letters As String = "ABCDEFGHJKLMNOPQRSTWXYZ"

        ''' <summary>The pinyin initials of the Chinese characters; other characters are kept.</summary>
        Public Shared Function 获取拼音(ByVal text As String) As String
            Dim gb As Encoding = Encoding.GetEncoding("GB2312")
            Dim sb As New StringBuilder
            For Each c As Char In text
                Dim b = gb.GetBytes(c.ToString)
                ' Only characters that GB2312 writes as two bytes get a code, high byte × 256 +
                ' low byte. For example, bytes 176 and 161 give 45217, the first bound.
                ' Single-byte and unmappable characters get 0.
                Dim code As Integer = If(b.Length = 2, b(0) * 256 + b(1), 0)
                ' The upper bound is exclusive. A code at or above the last bound is not looked
                ' up; being non-ASCII, it is then dropped.
                If code >= Bounds(0) AndAlso code < Bounds(Bounds.Length - 1) Then
                    Dim i As Integer = 0
                    ' The loop stops at the last bound not above the code, and i+1 stays inside
                    ' the array. For example, 45300 is past 45253 but below 45761, so i = 1 and
                    ' "b" is appended. The highest i is 22, the last index of Letters.
                    While code >= Bounds(i + 1)
                        i += 1
                    End While
                    sb.Append(Letters(i).ToString.ToLower)
                ElseIf Char.IsLetterOrDigit(c) AndAlso c < ChrW(128) Then
                    sb.Append(Char.ToLower(c))
                End If
            Next
            Return sb.ToString
        End Function

        Public Shared Function ConvertText(ByVal text As String) As String
            ' Returns the same result as 获取拼音.
            Return 获取拼音(text)
        End Function
    End Class

    ''' <summary>
    ''' One registered CMS site (a key of Runing.AppInfo.DataBases, its address): SQL against its
    ''' database and HTTP to its address. Several names of the program reach the same member.
    ''' </summary>
    Public Class Website

        Public Enum SystemType
            ''' <summary>
            ''' Members without a value count on from 1, so the seventh is 7, and the final alias
            ''' repeats the fourth member's 4.
            ''' </summary>
            DedeCMS = 1
            WordPress
            Fangwei
            Discuz
            PHPWind
            DiGuo
            PHPCMS
            Dz = Discuz
        End Enum

        ''' <summary>The publisher each system type uploads through; values are those of SystemType.</summary>
        Public Enum CMSTYPE
            帝国 = SystemType.DedeCMS
            wordpress = SystemType.WordPress
            DZ = SystemType.Discuz
            PHPCMS = SystemType.PHPCMS
        End Enum

        ''' <summary>A table name ending of each system, found in the site's database.</summary>
        Private Shared ReadOnly TableMarks As Tuple(Of String, SystemType)() = {
            Tuple.Create("arctype", SystemType.DedeCMS), Tuple.Create("terms", SystemType.WordPress), Tuple.Create("fanwe_deal_cate", SystemType.Fangwei),
            Tuple.Create("forum_forum", SystemType.Discuz), Tuple.Create("forums", SystemType.PHPWind), Tuple.Create("enewsclass", SystemType.DiGuo), Tuple.Create("category", SystemType.PHPCMS)}

        Private ReadOnly _url As String
        Private ReadOnly _config As Runing.ApplicationData.DataBaseConfig
        ''' <summary>
        ''' Nothing means the database has not been probed yet. After the first probe the result is
        ''' cached for the life of this object.
        ''' </summary>
        Private _available As Boolean?
        ''' <summary>
        ''' This stays 0, which matches no member, when no table ending is recognised.
        ''' </summary>
        Private _type As SystemType
        Private _ids As List(Of String)

        Public Sub New(ByVal name As String, ByRef err As String, Optional ByVal other As Object = Nothing)
            _url = name
            ' An unregistered name leaves _config Nothing, so akc later returns False without
            ' trying to connect.
            If Runing.AppInfo IsNot Nothing AndAlso Runing.AppInfo.DataBases.ContainsKey(name) Then
                _config = Runing.AppInfo.DataBases(name)
                ' The constructor probes the database at once, so err is set during construction.
                ' It is left untouched on success.
                If Not akc() Then err = "无法连接网站「" & name & "」的数据库，请检查数据库设置。"
            Else
                err = "没有找到网站「" & name & "」的数据库设置。"
            End If
        End Sub

        Private Function Connect() As MySqlConnection
            Dim b As New MySqlConnectionStringBuilder
            ' "name:3307" gives Server "name" and Port 3307. Without a colon the builder keeps its
            ' default port, and a non-numeric port makes CUInt throw.
            Dim host = _config.Server.Split(":"c)
            b.Server = host(0)
            If host.Length > 1 Then b.Port = CUInt(host(1))
            b.UserID = _config.UserName
            b.Password = _config.Password
            b.Database = _config.DataBase
            ' "UTF-8" becomes "utf8" and "GB2312" becomes "gb2312", the charset names MySQL
            ' expects.
            b.CharacterSet = _config.CodeName.Replace("-", "").ToLower
            b.SslMode = MySqlSslMode.None
            Dim conn As New MySqlConnection(b.ConnectionString)
            ' The connection is returned already open, and the caller must dispose of it. Every
            ' caller here wraps it in Using.
            conn.Open()
            Return conn
        End Function

#Region "连接"
        ''' <summary>True when the site is registered and its database opens; found out once.</summary>
        Public Function akc() As Boolean
            If Not _available.HasValue Then
                ' The flag is set to False before trying, so a failed probe stays False and is
                ' never retried by later calls.
                _available = False
                If _config IsNot Nothing Then
                    Try
                        Using conn = Connect()
                            Dim tables As New List(Of String)
                            Using r = New MySqlCommand("SHOW TABLES", conn).ExecuteReader
                                While r.Read
                                    ' Table names are lowercased so they match the lowercase
                                    ' endings in TableMarks whatever the server's case.
                                    tables.Add(r.GetString(0).ToLower)
                                End While
                            End Using
                            ' Marks are tried in array order and the first ending found on any
                            ' table decides. A database holding both "terms" and "category" tables
                            ' is typed by "terms".
                            For Each mark In TableMarks
                                If tables.Exists(Function(t) t.EndsWith(mark.Item1)) Then _type = mark.Item2 : Exit For
                            Next
                        End Using
                        _available = True
                    Catch ex As Exception
                        _available = False
                    End Try
                End If
            End If
            Return _available.Value
        End Function
        ''' <summary>
        ''' This and the following seven names all return the same cached availability from akc.
        ''' </summary>
        Public Function IsAvailable() As Boolean
            Return akc()
        End Function
        Public Function IsLogin() As Boolean
            Return akc()
        End Function
        Public Function IsValid() As Boolean
            Return akc()
        End Function
        Public Function Login() As Boolean
            Return akc()
        End Function
        Public Function Logined() As Boolean
            Return akc()
        End Function
        Public Function Connected() As Boolean
            Return akc()
        End Function
        Public Function WebAvailable() As Boolean
            Return akc()
        End Function
        Public Function HasImplement() As Boolean
            Return akc()
        End Function

        ''' <summary>The CMS the site runs, told by the tables of its database.</summary>
        Public Function aki() As SystemType
            ' Calling akc first makes sure detection has run; otherwise _type would still be 0.
            akc()
            Return _type
        End Function
        Public Function 生成系统类型() As SystemType
            Return aki()
        End Function

        Public Function akb() As String
            Return _url
        End Function
        Public Function WebUrl() As String
            Return akb()
        End Function

        Public Function akh() As Runing.ApplicationData.DataBaseConfig
            Return _config
        End Function
        Public Function DataBase() As Runing.ApplicationData.DataBaseConfig
            Return akh()
        End Function
        Public Function GetCategoryinfo() As Runing.ApplicationData.DataBaseConfig
            Return akh()
        End Function
        ''' <summary>The table prefix of the site's database.</summary>
        Public Function DbOperation() As String
            ' This requires a registered site. For an unregistered name _config is Nothing and
            ' this line throws.
            Return _config.TableName
        End Function
        Public Function Category_Table() As String
            Return DbOperation()
        End Function
        ''' <summary>The site's key, sent along with the requests to its own pages.</summary>
        Public Function akm() As String
            ' A missing AppKey is returned as an empty string, not Nothing.
            Return If(_config.AppKey, String.Empty)
        End Function
#End Region

#Region "数据库"
        ''' <summary>
        ''' A query. A text starting with "/" is a page of the site answering a table as XML; one
        ''' starting with "FROM_" reads every column of that table. Nothing on failure, with err set.
        ''' </summary>
        Public Function akm(ByVal sql As String, ByRef err As String, ByVal keep As Boolean) As DataTable
            Try
                If sql.StartsWith("/") Then
                    ' A failed download returns "" and ReadXml then throws. The Catch below
                    ' returns Nothing and replaces err with the parse message.
                    Dim reply As String = DownloadWebCode(PageUrl(sql), err)
                    Dim ds As New DataSet
                    ds.ReadXml(New StringReader(reply))
                    ' A reply that parses but holds no tables gives an empty DataTable, not
                    ' Nothing.
                    Return If(ds.Tables.Count > 0, ds.Tables(0), New DataTable)
                End If
                ' "FROM_posts" becomes "SELECT * FROM posts", since the prefix is five characters
                ' long.
                If sql.StartsWith("FROM_") Then sql = "SELECT * FROM " & sql.Substring(5)
                ' Each query opens and closes its own connection.
                Using conn = Connect()
                    Dim table As New DataTable
                    Call New MySqlDataAdapter(sql, conn).Fill(table)
                    Return table
                End Using
            Catch ex As Exception
                err = ex.Message
                Return Nothing
            End Try
        End Function
        Public Function Execute(ByVal sql As String, ByRef err As String, ByVal keep As Boolean) As DataTable
            Return akm(sql, err, keep)
        End Function
        Public Function ExecuteQuery(ByVal sql As String, ByRef err As String, ByVal keep As Boolean) As DataTable
            Return akm(sql, err, keep)
        End Function
        Public Function Getcat(ByVal sql As String, ByRef err As String, ByVal keep As Boolean) As DataTable
            Return akm(sql, err, keep)
        End Function
        Public Function DbOperation(ByVal sql As String, ByRef err As String, ByVal keep As Boolean) As DataTable
            Return akm(sql, err, keep)
        End Function

        Private Shared Function Split(ByVal statements As String) As String()
            ' Any of the three separators splits the text. RemoveEmptyEntries drops the empty
            ' pieces left by doubled or trailing separators.
            Return statements.Split(New String() {"¤", Runing.SqlSplitString, StringTable.GetString(-1793903238)}, StringSplitOptions.RemoveEmptyEntries)
        End Function

        ''' <summary>Runs the statements in one transaction; False with err set when one fails.</summary>
        Private Function Run(ByVal conn As MySqlConnection, ByVal statements As IEnumerable(Of String), ByRef err As String) As Boolean
            Using tr = conn.BeginTransaction
                Try
                    For Each s As String In statements
                        ' All the statements share one transaction. A single failure rolls back
                        ' the whole batch, so no part of it stays in the database.
                        Call New MySqlCommand(s, conn, tr).ExecuteNonQuery()
                    Next
                    tr.Commit()
                    Return True
                Catch ex As Exception
                    tr.Rollback()
                    err = ex.Message
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>The statements (joined by the program's separators); False with err set when one fails.</summary>
        Public Function akn(ByVal statements As String, ByRef err As String) As Boolean
            Try
                Using conn = Connect()
                    ' The whole batch runs in one transaction through Run, so it succeeds or fails
                    ' as a unit.
                    Return Run(conn, Split(statements), err)
                End Using
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function
        Public Function ExecuteBatch(ByVal statements As String, ByRef err As String) As Boolean
            Return akn(statements, err)
        End Function
        Public Function UploadTags(ByVal statements As String, ByRef err As String) As Boolean
            Return akn(statements, err)
        End Function
        Public Function Addtags(ByVal statements As String, ByRef err As String) As Boolean
            Return akn(statements, err)
        End Function
        Public Function 登陆数据库(ByVal sql As String, ByRef cause As String) As Boolean
            Return akn(sql, cause)
        End Function

        ''' <summary>
        ''' One ImportRow per record: its Key statements, then its Value statements. A record whose
        ''' statements fail goes to its result's error records. True when every record went in.
        ''' </summary>
        Public Function akm(ByVal rows As List(Of Runing.ImportRow), ByVal records As List(Of Runing.AcquisitionResult.Record), ByRef err As String) As Boolean
            Dim allIn As Boolean = True
            Try
                Using conn = Connect()
                    ' Each row runs in its own transaction, so one failed record does not stop the
                    ' others. err keeps the message of the last failure.
                    For i As Integer = 0 To rows.Count - 1
                        ' A row's Key statements run before its Value statements, and a Nothing
                        ' Value counts as empty.
                        If Not Run(conn, Split(rows(i).Key).Concat(Split(If(rows(i).Value, String.Empty))), err) Then
                            allIn = False
                            ' rows(i) is paired with records(i) by position, so the two lists must
                            ' line up one to one. A failing row beyond records.Count lowers the
                            ' result without marking any record.
                            If i < records.Count Then
                                records(i).SetAcquisitionInfo(Runing.AcquisitionResult.AcquisitionErrInfo.导入数据库失败)
                                ' The Contains check keeps a record from being listed twice in its
                                ' result's error records.
                                If Not records(i).GetResult().ErrRecords.Contains(records(i)) Then records(i).GetResult().ErrRecords.Add(records(i))
                            End If
                        End If
                    Next
                End Using
            Catch ex As Exception
                ' A failed connection returns False at once, without marking any record.
                err = ex.Message
                Return False
            End Try
            Return allIn
        End Function
        Public Function Execute(ByVal rows As List(Of Runing.ImportRow), ByVal records As List(Of Runing.AcquisitionResult.Record), ByRef err As String) As Boolean
            Return akm(rows, records, err)
        End Function
        Public Function UploadRecords(ByVal rows As List(Of Runing.ImportRow), ByVal records As List(Of Runing.AcquisitionResult.Record), ByRef err As String) As Boolean
            Return akm(rows, records, err)
        End Function
        Public Function Addarticle(ByVal rows As List(Of Runing.ImportRow), ByVal records As List(Of Runing.AcquisitionResult.Record), ByRef err As String) As Boolean
            Return akm(rows, records, err)
        End Function
#End Region

#Region "网站"
        ''' <summary>A page of the site, or any address, as text; "" with err set when it fails.</summary>
        Public Function DownloadWebCode(ByVal url As String, ByRef err As String) As String
            Dim text As String = Runing.ReadUrl(url, Nothing, Nothing, Nothing, True, False, Nothing)
            ' err is set only when the download comes back empty.
            If text.Length = 0 Then err = "无法打开 " & url
            Return text
        End Function
        Public Function akm(ByVal url As String) As String
            ' err is given a literal here, so any failure message is discarded.
            Return DownloadWebCode(url, String.Empty)
        End Function
        ''' <summary>The address of a page of the site.</summary>
        Private Function PageUrl(ByVal path As String) As String
            ' Slashes are trimmed on both sides so exactly one joins them: "site/" and "/list"
            ' give "site/list".
            Return _url.TrimEnd("/"c) & "/" & path.TrimStart("/"c)
        End Function
        ''' <summary>Sends a command path to the site; its reply comes back through result.</summary>
        Public Sub OpenPage(ByVal path As String, ByRef result As String)
            ' result is overwritten with the reply, or with "" when the download fails.
            result = DownloadWebCode(PageUrl(path), String.Empty)
        End Sub
        Public Sub SendCommand(ByVal path As String, ByRef result As String)
            OpenPage(path, result)
        End Sub

        ''' <summary>The site's FTP account: its database host, user and password.</summary>
        Public Function [Interface]() As FtpAccount
            ' Each call builds a new FtpAccount from this site's database settings.
            Return New FtpAccount(_config)
        End Function
        Public Function Config() As FtpAccount
            Return [Interface]()
        End Function

        Public Class FtpAccount
            Private ReadOnly _db As Runing.ApplicationData.DataBaseConfig
            Public Sub New(ByVal db As Runing.ApplicationData.DataBaseConfig)
                _db = db
            End Sub
            Public Function GetValidAddress() As String
                Return "ftp://" & _db.Server.Split(":"c)(0) & "/"
            End Function
            Public Function UserName() As String
                Return _db.UserName
            End Function
            Public Function Pwd() As String
                Return _db.Password
            End Function
            Public Function GetRemoteRoot() As String
                Return GetValidAddress()
            End Function
            Public Function GetFtpUser() As String
                Return UserName()
            End Function
            Public Function GetFtpPassword() As String
                Return Pwd()
            End Function
        End Class
#End Region

#Region "已采集编号"
        ''' <summary>Ids already taken from the source, kept per site in StartupPath\Ids; aur writes them.</summary>
        Public Property akl() As List(Of String)
            Get
                ' The file is read only on first access. Later changes stay in memory until aur
                ' writes them out.
                If _ids Is Nothing Then
                    _ids = New List(Of String)
                    ' A missing file leaves the list empty; each line of the file becomes one id.
                    If File.Exists(IdsFile) Then _ids.AddRange(File.ReadAllLines(IdsFile))
                End If
                Return _ids
            End Get
            Set(ByVal value As List(Of String))
                ' Assigning a new list replaces what aur will write.
                _ids = value
            End Set
        End Property
        Public Property SavedIds() As List(Of String)
            Get
                Return akl
            End Get
            Set(ByVal value As List(Of String))
                akl = value
            End Set
        End Property
        Public Property SaveBuyID() As List(Of String)
            Get
                Return akl
            End Get
            Set(ByVal value As List(Of String))
                akl = value
            End Set
        End Property

        Private Function IdsFile() As String
            ' Characters not allowed in file names become "_", so "a:b/c" is saved as "a_b_c.txt".
            Return Application.StartupPath & "\Ids\" & String.Join("_", _url.Split(Path.GetInvalidFileNameChars)) & ".txt"
        End Function

        Public Sub aur()
            ' Ids are written one per line, and SaveIniFile creates the Ids folder when it is
            ' missing. If the list was never read, akl loads it first, so the saved file keeps the
            ' existing ids.
            SaveIniFile(String.Join(vbCrLf, akl.ToArray), IdsFile, DefaultEncoding)
        End Sub
#End Region
    End Class
End Module

' Loads the application's runtime configuration from disk. Load reads data.xml in the startup
' folder and fills the ApplicationData collections for databases, domain names, watermarks,
' picture zoom, thumbnails and body codes. LoadSynonyms builds the synonym dictionary from a
' comma-separated text file, and Segment creates the word segmenter on its first call. Categorys
' saves and reloads its category trees as one object in config.bin through BinaryFormatter.
' UpRules holds one publishing rule read from an XmlElement. Load, LoadSegmenter, Segment and
' Load2 catch exceptions and return False or Nothing, while LoadSynonyms, Save2 and the UpRules
' XML constructor let exceptions reach the caller.
Imports System.IO
Imports System.Xml
Partial Public Module Runing

    Partial Public Class ApplicationData

#Region "字段属性"

#End Region

#Region "加载配置"
        ''' <summary>
        ''' Adds the entries of data.xml to the shared collections and returns True only if every
        ''' section parses. Nothing is cleared first or rolled back, so entries added before a
        ''' failure stay in place. DomainNames is the only optional section. If DataBases,
        ''' WaterMarkCases, PicZoomCases, ThumbnailCases or BodyCodes is missing, its variable is
        ''' Nothing, the ChildNodes access throws, and the catch returns False.
        ''' </summary>
        Public Function Load() As Boolean

            If Not File.Exists(Application.StartupPath & "\data.xml") Then
                Return False
            End If
            Try
                Dim xml = 公共.GetString(Application.StartupPath & "\data.xml", 公共.DefaultEncoding)
                ' An empty file fails here, before LoadXml is asked to parse it.
                If xml.Length = 0 Then Return False
                Dim doc As New XmlDocument
                doc.LoadXml(xml)
                ' The root element must be named Runing. The indexer returns the first child
                ' element with that name, or Nothing.
                If doc("Runing") Is Nothing Then Return False
                Dim dataNode = doc("Runing")("DataBases")
                Dim DomainNamesElement = doc("Runing")("DomainNames")
                Dim WaterMarkCasesElement = doc("Runing")("WaterMarkCases")
                Dim PicZoomCasesElement = doc("Runing")("PicZoomCases")
                Dim ThumbnailCasesElement = doc("Runing")("ThumbnailCases")
                Dim BodyCodesElement = doc("Runing")("BodyCodes")

                For i As Integer = 0 To dataNode.ChildNodes.Count - 1
                    ' Each database record starts with GB2312 and keeps it when it has no CodeName
                    ' child. This is the same default as the _codeName field initializer.
                    Dim codeName As String = "GB2312"
                    If dataNode.ChildNodes(i)("CodeName") IsNot Nothing Then
                        codeName = dataNode.ChildNodes(i)("CodeName").InnerText
                    End If
                    ' Caption, Server, UserName, Password, DataBase, TableName and Type are
                    ' required children; a missing one throws and ends the whole load. CByte
                    ' rejects non-numeric text and values outside 0–255, so for example Type "256"
                    ' also lands in the catch.
                    Dim d As New DataBaseConfig(dataNode.ChildNodes(i)("Caption").InnerText, dataNode.ChildNodes(i)("Server").InnerText, codeName, dataNode.ChildNodes(i)("UserName").InnerText, dataNode.ChildNodes(i)("Password").InnerText, dataNode.ChildNodes(i)("DataBase").InnerText, dataNode.ChildNodes(i)("TableName").InnerText, CByte(dataNode.ChildNodes(i)("Type").InnerText))

                    ' These optional values are applied after construction, so they do not reach
                    ' the connection string, which the constructor builds from the required fields
                    ' only.
                    If dataNode.ChildNodes(i)("AppKey") IsNot Nothing Then d.AppKey(dataNode.ChildNodes(i)("AppKey").InnerText)
                    If dataNode.ChildNodes(i)(StringTable.GetString(-1793910278)) IsNot Nothing Then d.AppSecret(dataNode.ChildNodes(i)(StringTable.GetString(-1793910278)).InnerText)
                    If dataNode.ChildNodes(i)(StringTable.GetString(-1793910325)) IsNot Nothing Then d.Pid(dataNode.ChildNodes(i)(StringTable.GetString(-1793910325)).InnerText)
                    If dataNode.ChildNodes(i)(StringTable.GetString(-1793910311)) IsNot Nothing Then d.IsTDJPid(dataNode.ChildNodes(i)(StringTable.GetString(-1793910311)).InnerText)
                    If dataNode.ChildNodes(i)("AddSql") IsNot Nothing Then d.AddSql(dataNode.ChildNodes(i)("AddSql").InnerText)
                    DataBases.Add(d.Caption(), d)
                Next

                If DomainNamesElement IsNot Nothing Then
                    For i As Integer = 0 To DomainNamesElement.ChildNodes.Count - 1
                        ' Domain names are kept in document order, each as the plain InnerText of
                        ' one child.
                        Me.DomainNames.Add(DomainNamesElement.ChildNodes(i).InnerText)
                    Next
                End If

                For i As Integer = 0 To WaterMarkCasesElement.ChildNodes.Count - 1
                    Dim Caption As String = WaterMarkCasesElement.ChildNodes(i)("Caption").InnerText
                    Dim MarkImgPath As String = WaterMarkCasesElement.ChildNodes(i)("MarkImgPath").InnerText
                    ' The position is parsed as a Byte and then cast to WaterMarkPosition, so the
                    ' text "3" becomes the enum value 3.
                    Dim MarkImgAplace As Byte = CByte(WaterMarkCasesElement.ChildNodes(i)("MarkImgAplace").InnerText)
                    ' The X and Y text is converted implicitly to Integer for Point, so "10" and
                    ' "-5" give (10, -5). Non-numeric text throws and ends the load.
                    Dim Offset As New Point(WaterMarkCasesElement.ChildNodes(i)("Offset")("X").InnerText, WaterMarkCasesElement.ChildNodes(i)("Offset")("Y").InnerText)
                    Dim d As New WaterMarkConfig(Caption, MarkImgPath, CType(MarkImgAplace, WaterMarkPosition), Offset)
                    WaterMarkCases.Add(d.Caption, d)
                Next

                ' PicZoomCases and ThumbnailCases use the same element shape, Caption plus Ration
                ' with X and Y, and both build ThumbnailCase objects.
                For i As Integer = 0 To PicZoomCasesElement.ChildNodes.Count - 1
                    Dim Caption As String = PicZoomCasesElement.ChildNodes(i)("Caption").InnerText
                    Dim Ration As New Point(PicZoomCasesElement.ChildNodes(i)("Ration")("X").InnerText, PicZoomCasesElement.ChildNodes(i)("Ration")("Y").InnerText)
                    Dim d As New ThumbnailCase(Caption, Ration)
                    PicZoomCases.Add(d.Caption, d)
                Next

                For i As Integer = 0 To ThumbnailCasesElement.ChildNodes.Count - 1
                    Dim Caption As String = ThumbnailCasesElement.ChildNodes(i)("Caption").InnerText
                    Dim Ration As New Point(ThumbnailCasesElement.ChildNodes(i)("Ration")("X").InnerText, ThumbnailCasesElement.ChildNodes(i)("Ration")("Y").InnerText)
                    Dim d As New ThumbnailCase(Caption, Ration)
                    ThumbnailCases.Add(d.Caption, d)

                Next

                For i As Integer = 0 To BodyCodesElement.ChildNodes.Count - 1

                    ' Each body code needs both a Caption and a PattenText child.
                    Dim d As New BodyCodeEntry(BodyCodesElement.ChildNodes(i)("Caption").InnerText, BodyCodesElement.ChildNodes(i)("PattenText").InnerText)
                    BodyCodes.Add(d.Caption, d)
                Next
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Replaces SynonymsLib with groups read from a text file in which each line lists
        ''' equivalent words separated by commas. A missing file returns False and keeps the
        ''' previous dictionary. A read error throws before the old dictionary is replaced.
        ''' </summary>
        Public Function LoadSynonyms(ByVal path As String) As Boolean
            If Not File.Exists(path) Then
                Return False
            End If

            Dim txt As String = File.ReadAllText(path)
            ' vbCrLf converted to a Char keeps only the carriage return, so "a,b" CR LF "c,d"
            ' splits into "a,b" and LF "c,d". The Trim below strips that leading line feed.
            Dim arr = txt.Split(New Char() {vbCrLf})
            SynonymsLib = New Dictionary(Of String, ApplicationData.SynonymConfig)
            For i = 0 To UBound(arr)
                Dim words As New List(Of String)
                words.AddRange(arr(i).Trim.Split(","))
                For j As Integer = 0 To words.Count - 1
                    words(j) = words(j).Trim
                    If (Not SynonymsLib.ContainsKey(words(j)) AndAlso words(j).Length > 0) Then
                        ' Every word on a line gets an entry that points at the same shared list,
                        ' which includes the word itself and any blank items. For the line "car,
                        ' auto, , car", both car and auto map to the list [car, auto, "", car].
                        ' The blank item gets no key, and the second car is skipped because its
                        ' key already exists. A word that appears again on a later line keeps the
                        ' group from its first line.
                        Dim d As New SynonymConfig(words(j), words)
                        SynonymsLib.Add(words(j), d)
                    End If
                Next

            Next
            Return True
        End Function

        ''' <summary>
        ''' Creates the segmenter from the Data\Dictionary folder under the startup path. On failure
        ''' it returns False and leaves _segmenter as it was.
        ''' </summary>
        Public Function LoadSegmenter() As Boolean
            Try
                Dim path As String = Application.StartupPath
                ' A separator is added only when the path does not already end with one, so
                ' "D:\App" and "D:\App\" both become "D:\App\Data\Dictionary\".
                _segmenter = New WordSegmenter(path & IIf(path.Substring(path.Length - 1, 1) <> IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar, String.Empty) & "Data\Dictionary\", 2)
                Return True
            Catch ex As Exception
                Return False
            End Try


        End Function

        ''' <summary>
        ''' Loads the segmenter on first use. Returns Nothing when loading fails, when the result
        ''' has no entries, when its first entry is empty, or when anything throws. Only words(0) is
        ''' read.
        ''' </summary>
        Public Function Segment(ByVal str As String) As String()
            Try
                If _segmenter Is Nothing Then
                    If Not LoadSegmenter() Then
                        Return Nothing
                    End If
                End If
                Dim words = _segmenter.Segment(str)
                Dim wordArr As New List(Of String)
                If words.Count > 0 Then
                    If words(0).Length > 0 Then

                        ' The first and last items of words(0) are skipped. Five items give the
                        ' words at indices 1 to 3. Two items give an empty array rather than
                        ' Nothing.
                        For i As Integer = 1 To words(0).Length - 2
                            wordArr.Add(words(0)(i).sWord)
                        Next
                        Return wordArr.ToArray
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Partial Public NotInheritable Class BodyCodeEntry
            Private _key As String
            Private _pattenText As String
            ''' <summary>
            ''' Caption and PattenText are method pairs declared in another part of this partial
            ''' class.
            ''' </summary>
            Public Sub New(ByVal Caption As String, ByVal PattenText As String)
                Me.Caption(Caption)
                Me.PattenText(PattenText)
            End Sub
        End Class
        '数据库
        Partial Public NotInheritable Class DataBaseConfig

#Region "字段属性"
            Private _name As String
            Private _type As DatabaseType
            Private _host As String
            Private _addSql As String
            Private _codeName As String = "GB2312"
            Private _account As String
            Private _password As String
            Private _dataBase As String
            Private _tableName As String
            Private _connectionString As String
            Private _appKey As String
            Private _appSecret As String
            Private _pid As String
            Private _isTDJPid As String
#End Region
            ''' <summary>
            ''' The fields used by the connection string are all set before the string is assembled
            ''' on the last line.
            ''' </summary>
            Public Sub New(ByVal Caption As String, ByVal Server As String, ByVal CodeName As String, ByVal UserName As String, ByVal Password As String, ByVal DataBase As String, ByVal TableName As String, ByVal dataType As DatabaseType)
                Me.Caption(Caption)
                Me.DbType(dataType)
                Me.Server(Server)
                Me.CodeName(CodeName)
                Me.UserName(UserName)
                Me.Password(Password)
                Me.DataBase(DataBase)
                Me.TableName(TableName)
                ' Choose takes a 1-based index, and dataType + 1 turns type 0 into index 1. Only
                ' one choice is listed, so type 0 gets the concatenated string. Every other type
                ' gets Nothing from Choose, and CStr passes that through as Nothing.
                Me.ConnectionString(CStr(Choose(CByte(dataType) + 1, StringTable.GetString(-1793910923) & Me.Server() & StringTable.GetString(-1793910965) & Me.UserName() & StringTable.GetString(-1793910956) & Me.CodeName() & StringTable.GetString(-1793910999) & Me.Password() & StringTable.GetString(-1793910979) & Me.DataBase() & StringTable.GetString(-1793910991))))
            End Sub
        End Class

        '类目
        Public NotInheritable Class RandomNameSource
            Private _primaryItems As List(Of String)
            Private _secondaryItems As List(Of String)
            ''' <summary>
            ''' Reads one resource string and splits it at carriage returns. The first line fills
            ''' _primaryItems and the second fills _secondaryItems, each split at commas. A resource
            ''' with fewer than two lines makes text(1) throw.
            ''' </summary>
            Public Sub New()
                _primaryItems = New List(Of String)
                _secondaryItems = New List(Of String)
                Dim text As String() = LocalizedResources.LoadString().Split(New Char() {vbCrLf})
                Me._primaryItems.AddRange(text(0).Split(","))
                Me._secondaryItems.AddRange(text(1).Split(","))
            End Sub
        End Class
        '同义词
        Public NotInheritable Class SynonymConfig
            Public Word As String
            Public Synonyms As List(Of String)


            ''' <summary>
            ''' Stores the given list by reference. LoadSynonyms hands the same list to every word
            ''' of a line, so a change through one entry shows in all of them.
            ''' </summary>
            Public Sub New(ByVal Word As String, ByVal Synonyms As List(Of String))
                Me.Word = Word
                Me.Synonyms = Synonyms
            End Sub
        End Class
        '水印
        Partial Public NotInheritable Class WaterMarkConfig
#Region "字段属性"
            Private _caption As String
            Private _style As WaterMarkStyle
            Private _text As String
            Private _position As WaterMarkPosition
            Private _offset As Point
#End Region
            ''' <summary>
            ''' MarkType is set to 0 last, so every case built by this constructor starts with type
            ''' 0 whatever the other arguments are.
            ''' </summary>
            Public Sub New(ByVal Caption As String, ByVal MarkImgPath As String, ByVal MarkImgAplace As WaterMarkPosition, ByVal Offset As Point)
                Me.Caption(Caption)
                Me.MarkImgPath(MarkImgPath)
                Me.MarkImgAplace(MarkImgAplace)
                Me.Offset(Offset)
                Me.MarkType(0)
            End Sub
        End Class
        '缩图
        Partial Public NotInheritable Class ThumbnailCase
            Private _key As String
            Private _size As Point
            ''' <summary>
            ''' Ration is stored as a Point whose X and Y come from the XML Ration element.
            ''' </summary>
            Public Sub New(ByVal Caption As String, ByVal Ration As Point)
                Me.Caption(Caption)
                Me.Ration(Ration)
            End Sub

        End Class

#End Region
    End Class

    ''' <summary>
    ''' Marked Serializable so that Save2 can write the whole instance, including the nested
    ''' dictionaries and DomCat values, through BinaryFormatter.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class Categorys
        '光采集的类目树
        Public GuangClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))))
        ''' <summary>
        ''' These trees nest dictionaries four levels deep and end in string values.
        ''' AitaobaoClassify below nests only three levels.
        ''' </summary>
        Public MeilishuoClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))))
        Public MogujieClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))))
        Public AitaobaoClassify As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))

        '自关键词的类目
        Public MyDomainCategory As New Dictionary(Of String, DomCat)
        ''' <summary>
        ''' Every new instance tries to restore itself from config.bin. BinaryFormatter does not run
        ''' constructors when deserializing, so the nested load does not recurse. If the load fails,
        ''' the Classify fields stay Nothing and MyDomainCategory stays empty.
        ''' </summary>
        Public Sub New()
            Load2()
        End Sub

        ''' <summary>
        ''' Writes the whole object to config.bin. FileMode.Create truncates any existing file.
        ''' Exceptions are not caught here.
        ''' </summary>
        Public Sub Save2()

            Dim path = Application.StartupPath & "\config.bin"
            Dim stream As System.IO.Stream = System.IO.File.Open(path, IO.FileMode.Create)
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            bf.Serialize(stream, Me)
            stream.Close()
        End Sub

        ''' <summary>
        ''' Copies each field from the deserialized instance, because Me cannot be replaced. Returns
        ''' False when the file is absent or when reading, deserializing or casting fails. The
        ''' Finally block closes the stream on both paths.
        ''' </summary>
        Public Function Load2() As Boolean
            Dim stream As System.IO.Stream = Nothing
            Dim path = Application.StartupPath & "\config.bin"
            If IO.File.Exists(path) Then
                Try
                    stream = System.IO.File.Open(path, IO.FileMode.Open)
                    Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                    ' Deserialize returns Object, which is converted implicitly to Categorys. A
                    ' file holding any other type throws InvalidCastException, and the method
                    ' returns False.
                    Dim loaded As Categorys = bf.Deserialize(stream)
                    Me.GuangClassify = loaded.GuangClassify
                    Me.MeilishuoClassify = loaded.MeilishuoClassify
                    Me.MogujieClassify = loaded.MogujieClassify
                    Me.AitaobaoClassify = loaded.AitaobaoClassify
                    Me.MyDomainCategory = loaded.MyDomainCategory
                    Return True
                Catch ex As Exception
                    Return False
                Finally
                    If stream IsNot Nothing Then stream.Close()
                End Try
            End If
            Return False
        End Function

        ''' <summary>
        ''' Serializable because MyDomainCategory stores DomCat values, and Save2 serializes that
        ''' dictionary.
        ''' </summary>
        <Serializable()>
        Public NotInheritable Class DomCat
            Public Dtb As DataTable
            Public Type As Byte
            Public Sub New(ByVal Dtb As DataTable, ByVal Typ As Byte)
                Me.Dtb = Dtb
                Me.Type = Typ
            End Sub
        End Class
    End Class

    <Serializable()>
    Partial Public NotInheritable Class UpRules

#Region "数据库字段"
        ''' <summary>
        ''' Each private field here backs a Function and a Sub of the same name below. The Function
        ''' reads the value and the one-argument Sub writes it.
        ''' </summary>
        Private _Caption As String
        Private _Database As String
        Private _SystemType As 公共.Website.SystemType
        Private _Appkey As String
        Private _AppSecret As String
        Private _Pid As String
        ''' <summary>
        ''' Defaults to True. The XML constructor never assigns it.
        ''' </summary>
        Public Property IsTDJPid As Boolean = True
#End Region

#Region "附加字段"
        Private _LitPicName As String
        Private _KeyLinkName As String
        Private _TagName As String
        Private _PicZoomName As String
        Private _WaterMarkName As String
        Private _LikeNum As String
        Private _PseTitle As Boolean
        Private _PseBody As Boolean
        Private _PseudoStaticImageLink As Boolean
        Private _BodyName As String
        Private _Click As String
        Private _Source As String
        Private _Arcrank As String
        Private _MediasDir As String
        Private _AddonSavetype As String
        Private _Typeid As String
        Private _TypeName As String
        Private _Typeid2 As String
        Private _TypeName2 As String
#End Region

#Region "模型"
        ''' <summary>
        ''' These model defaults survive when the matching optional XML elements are absent.
        ''' </summary>
        Private _ChannelTypeid As String = "1"
        Private _AddTable As String = "taobao"
        Private _ChannelTypeid2 As String = "0"
        Private _AddTable2 As String
#End Region

#Region "FTP属性"
        Private _UpToFtp As Boolean
        Private _FtpServer As String
        Private _FtpUser As String
        Private _FtpPwd As String
        Private _FtpPoint As String
        Private _FtpAddress As String
#End Region

        '特殊版本号
        Private _SpecialVersionNum As Integer
        '标签
        Public Tags As Dictionary(Of String, String)

#Region "构造函数"

        ''' <summary>
        ''' Sets only the caption, so every other value keeps its field default.
        ''' </summary>
        Public Sub New(ByVal Caption As String)
            Me.Caption(Caption)


        End Sub

        ''' <summary>
        ''' Reads one rule from an XML element with no exception handling. A missing required child
        ''' throws NullReferenceException to the caller, and bad numeric or boolean text throws a
        ''' conversion exception. Optional children are tested with IsNot Nothing before they are
        ''' read.
        ''' </summary>
        Public Sub New(ByVal Node As XmlElement)
            Me.Caption(Node(StringTable.io(-1793911178)).InnerText)
            Me.Database(Node(StringTable.io(-1793910631)).InnerText)
            If Node(StringTable.io(-1793910680)) IsNot Nothing Then
                ' The text goes through CInt and then CByte, so "300" overflows and throws before
                ' the enum is set.
                Me.SystemType(CByte(CInt(Node(StringTable.io(-1793910680)).InnerText)))
            End If
            Me.Appkey(Node(StringTable.io(-1793910663)).InnerText)
            Me.AppSecret(Node(StringTable.io(-1793910706)).InnerText)
            If Node(StringTable.io(-1793910690)) IsNot Nothing Then Me.Pid(Node(StringTable.io(-1793910690)).InnerText)
            Me.LitPicName(Node(StringTable.io(-1793910704)).InnerText)
            Me.KeyLinkName(Node(StringTable.io(-1793910751)).InnerText)
            Me.TagName(Node(StringTable.io(-1793910733)).InnerText)
            Me.PicZoomName(Node(StringTable.io(-1793910783)).InnerText)
            Me.WaterMarkName(Node(StringTable.io(-1793910765)).InnerText)
            Me.LikeNum(Node(StringTable.io(-1793909761)).InnerText)
            ' CBool accepts "True" and "False", and also numeric text, where "0" gives False and
            ' "1" gives True.
            Me.PseTitle(CBool(Node(StringTable.io(-1793909811)).InnerText))
            Me.PseBody(CBool(Node(StringTable.io(-1793909796)).InnerText))
            If Node(StringTable.io(-1793909806)) IsNot Nothing Then Me.PseudoStaticImageLink(CBool(Node(StringTable.io(-1793909806)).InnerText))


            Me.BodyName(Node(StringTable.io(-1793909834)).InnerText)
            Me.Click(Node(StringTable.io(-1793909883)).InnerText)
            Me.Source(Node(StringTable.io(-1793909863)).InnerText)
            Me.Arcrank(Node(StringTable.io(-1793909906)).InnerText)
            Me.MediasDir(Node(StringTable.io(-1793909892)).InnerText)
            Me.AddonSavetype(Node(StringTable.io(-1793909940)).InnerText)
            ' CInt checks that the text is numeric, and the number is then stored as a String. For
            ' example, "007" becomes 7 and is stored as "7".
            Me.Typeid(CInt(Node(StringTable.io(-1793909928)).InnerText))

            If Node(StringTable.io(-1793909971)) IsNot Nothing Then
                Me.TypeName(Node(StringTable.io(-1793909971)).InnerText)
            Else
                ' Without a type name, the normalized Typeid text is used, so "007" gives the
                ' TypeName "7".
                Me.TypeName(Me.Typeid)

            End If
            If Node(StringTable.io(-1793909956)) IsNot Nothing Then
                Me.TypeName2(Node(StringTable.io(-1793909956)).InnerText)
            End If
            If Node(StringTable.io(-1793910004)) IsNot Nothing Then
                Me.Typeid2(Node(StringTable.io(-1793910004)).InnerText)
            End If


            If Node(StringTable.io(-1793910014)) IsNot Nothing Then
                Me.ChannelTypeid(Node(StringTable.io(-1793910014)).InnerText)
            End If

            If Node(StringTable.io(-1793910034)) IsNot Nothing Then
                Me.ChannelTypeid2(Node(StringTable.io(-1793910034)).InnerText)
            End If

            If Node(StringTable.io(-1793910021)) IsNot Nothing Then
                Me.AddTable(Node(StringTable.io(-1793910021)).InnerText)
            End If

            If Node(StringTable.io(-1793910070)) IsNot Nothing Then
                Me.AddTable2(Node(StringTable.io(-1793910070)).InnerText)
            End If

            Me.UpToFtp(CBool(Node(StringTable.io(-1793910054)).InnerText))
            Me.FtpServer(Node(StringTable.io(-1793910104)).InnerText)
            ' This lookup and the FtpAddress lookup below use StringTable.GetString, unlike the
            ' StringTable.io lookups around them.
            Me.FtpUser(Node(StringTable.GetString(-1793910311)).InnerText)
            Me.FtpPwd(Node(StringTable.io(-1793910088)).InnerText)
            Me.FtpPoint(Node(StringTable.io(-1793910131)).InnerText)

            If Node(StringTable.GetString(-1793910278)) IsNot Nothing Then
                Me.FtpAddress(Node(StringTable.GetString(-1793910278)).InnerText)
            End If
            If Node(StringTable.io(-1793910116)) IsNot Nothing Then
                ' When the element is absent, SpecialVersionNum keeps the Integer default of 0.
                Me.SpecialVersionNum(CInt(Node(StringTable.io(-1793910116)).InnerText))
            End If

            ' Tags is created only when the element exists and has children. Otherwise it stays
            ' Nothing, so readers must check for Nothing before using it.
            If Node(StringTable.io(-1793914864)) IsNot Nothing AndAlso Node(StringTable.io(-1793914864)).ChildNodes.Count > 0 Then
                Me.Tags = New Dictionary(Of String, String)
                For Each xn As XmlElement In Node(StringTable.io(-1793914864)).ChildNodes
                    ' Each child element's name becomes the key. A repeated name makes Add throw,
                    ' and a non-element child such as a comment fails the XmlElement cast in the
                    ' loop.
                    Me.Tags.Add(xn.Name, xn.InnerText)
                Next
            End If

        End Sub

#End Region

#Region "数据库"

#Region "字段属性"
        Public Function Caption() As String
            Return _Caption
        End Function
        Public Sub Caption(ByVal value As String)
            _Caption = value
        End Sub
        Public Function Database() As String
            Return _Database
        End Function
        Public Sub Database(ByVal value As String)
            _Database = value
        End Sub
        Public Function SystemType() As 公共.Website.SystemType
            Return _SystemType
        End Function
        Public Sub SystemType(ByVal value As 公共.Website.SystemType)
            _SystemType = value
        End Sub
        Public Function Appkey() As String
            Return _Appkey
        End Function
        Public Sub Appkey(ByVal value As String)
            _Appkey = value
        End Sub

        Public Function AppSecret() As String
            Return _AppSecret
        End Function
        Public Sub AppSecret(ByVal value As String)
            _AppSecret = value
        End Sub
        Public Function Pid() As String
            Return _Pid
        End Function
        Public Sub Pid(ByVal value As String)
            _Pid = value
        End Sub

#End Region

#End Region

#Region "附加字段"

#Region "字段属性"
        Public Function LitPicName() As String
            Return _LitPicName
        End Function
        Public Sub LitPicName(ByVal value As String)
            _LitPicName = value
        End Sub
        Public Function KeyLinkName() As String
            Return _KeyLinkName
        End Function
        Public Sub KeyLinkName(ByVal value As String)
            _KeyLinkName = value
        End Sub
        Public Function TagName() As String
            Return _TagName
        End Function
        Public Sub TagName(ByVal value As String)
            _TagName = value
        End Sub
        Public Function PicZoomName() As String
            Return _PicZoomName
        End Function
        Public Sub PicZoomName(ByVal value As String)
            _PicZoomName = value
        End Sub
        Public Function WaterMarkName() As String
            Return _WaterMarkName
        End Function
        Public Sub WaterMarkName(ByVal value As String)
            _WaterMarkName = value
        End Sub
        Public Function LikeNum() As String
            Return _LikeNum
        End Function
        Public Sub LikeNum(ByVal value As String)
            _LikeNum = value
        End Sub
        Public Function PseTitle() As Boolean
            Return _PseTitle
        End Function
        Public Sub PseTitle(ByVal value As Boolean)
            _PseTitle = value
        End Sub
        Public Function PseBody() As Boolean
            Return _PseBody
        End Function
        Public Sub PseBody(ByVal value As Boolean)
            _PseBody = value
        End Sub
        Public Function PseudoStaticImageLink() As Boolean
            Return _PseudoStaticImageLink
        End Function
        Public Sub PseudoStaticImageLink(ByVal value As Boolean)
            _PseudoStaticImageLink = value
        End Sub

        Public Function BodyName() As String
            Return _BodyName
        End Function
        Public Sub BodyName(ByVal value As String)
            _BodyName = value
        End Sub
        Public Function Click() As String
            Return _Click
        End Function
        Public Sub Click(ByVal value As String)
            _Click = value
        End Sub
        Public Function Source() As String
            Return _Source
        End Function
        Public Sub Source(ByVal value As String)
            _Source = value
        End Sub
        Public Function Arcrank() As String
            Return _Arcrank
        End Function
        Public Sub Arcrank(ByVal value As String)
            _Arcrank = value
        End Sub
        Public Function MediasDir() As String
            Return _MediasDir
        End Function
        Public Sub MediasDir(ByVal value As String)
            _MediasDir = value
        End Sub
        Public Function AddonSavetype() As String
            Return _AddonSavetype
        End Function
        Public Sub AddonSavetype(ByVal value As String)
            _AddonSavetype = value
        End Sub
        ''' <summary>
        ''' Typeid is stored as a String even though the XML constructor passes an Integer, which is
        ''' converted implicitly.
        ''' </summary>
        Public Function Typeid() As String
            Return _Typeid
        End Function
        Public Sub Typeid(ByVal value As String)
            _Typeid = value
        End Sub

        Public Function TypeName() As String
            Return _TypeName
        End Function
        Public Sub TypeName(ByVal value As String)
            _TypeName = value
        End Sub

        Public Function Typeid2() As String
            Return _Typeid2
        End Function
        Public Sub Typeid2(ByVal value As String)
            _Typeid2 = value
        End Sub

        Public Function TypeName2() As String
            Return _TypeName2
        End Function
        Public Sub TypeName2(ByVal value As String)
            _TypeName2 = value
        End Sub

#End Region

#Region "模型"
        ''' <summary>
        ''' The getter returns "1" until a ChannelTypeid element or a caller overrides it.
        ''' </summary>
        Public Function ChannelTypeid() As String
            Return _ChannelTypeid
        End Function
        Public Sub ChannelTypeid(ByVal value As String)
            _ChannelTypeid = value
        End Sub
        Public Function AddTable() As String
            Return _AddTable
        End Function
        Public Sub AddTable(ByVal value As String)
            _AddTable = value
        End Sub
        Public Function ChannelTypeid2() As String
            Return _ChannelTypeid2
        End Function
        Public Sub ChannelTypeid2(ByVal value As String)
            _ChannelTypeid2 = value
        End Sub

        Public Function AddTable2() As String
            Return _AddTable2
        End Function
        Public Sub AddTable2(ByVal value As String)
            _AddTable2 = value
        End Sub

#End Region

#End Region

#Region "FTP属性"
        ''' <summary>
        ''' The FTP values are stored exactly as read from the XML. Only UpToFtp is converted, with
        ''' CBool.
        ''' </summary>
        Public Function UpToFtp() As Boolean
            Return _UpToFtp
        End Function
        Public Sub UpToFtp(ByVal value As Boolean)
            _UpToFtp = value
        End Sub
        Public Function FtpServer() As String
            Return _FtpServer
        End Function
        Public Sub FtpServer(ByVal value As String)
            _FtpServer = value
        End Sub
        Public Function FtpUser() As String
            Return _FtpUser
        End Function
        Public Sub FtpUser(ByVal value As String)
            _FtpUser = value
        End Sub
        Public Function FtpPwd() As String
            Return _FtpPwd
        End Function
        Public Sub FtpPwd(ByVal value As String)
            _FtpPwd = value
        End Sub
        Public Function FtpPoint() As String
            Return _FtpPoint
        End Function
        Public Sub FtpPoint(ByVal value As String)
            _FtpPoint = value
        End Sub

        Public Function FtpAddress() As String
            Return _FtpAddress
        End Function
        Public Sub FtpAddress(ByVal value As String)
            _FtpAddress = value
        End Sub
#End Region

#Region "特殊版本号"
        ''' <summary>
        ''' The value is 0 unless the optional XML element sets it.
        ''' </summary>
        Public Function SpecialVersionNum() As Integer
            Return _SpecialVersionNum
        End Function
        Public Sub SpecialVersionNum(ByVal value As Integer)
            _SpecialVersionNum = value
        End Sub

#End Region
    End Class
End Module

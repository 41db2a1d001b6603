Imports System.IO

Partial Public Module Runing

    Partial Public NotInheritable Class AcquisitionTask

#Region "保存采集任务"
        ''' <summary>
        ''' Builds the task's settings as an XML tree under a "Set" root and hands the finished
        ''' document to SetXmlDoc; this method itself writes no file. Element names here are the
        ''' layout that task settings use, so renaming one changes what is stored.
        ''' </summary>
        Private Sub SaveToXml()
            Dim mXmlDom As New Xml.XmlDocument()
            Dim mXmlnode As Xml.XmlNode
            Dim mXmlelem As Xml.XmlElement
            Dim xmlDec As Xml.XmlDeclaration
            Dim rootNode As Xml.XmlNode
            xmlDec = mXmlDom.CreateXmlDeclaration("1.0", String.Empty, String.Empty)
            xmlDec.Encoding = "UTF-8"

            rootNode = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "Set", String.Empty) '创建一个根节点（一级）

            mXmlelem = mXmlDom.CreateElement("Website") '创建二级节点
            mXmlelem.InnerText = GetWebsite()
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("CaseName")
            mXmlelem.InnerText = GetCaseName()
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("Url")
            mXmlelem.InnerText = GetUrl()
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("Keyword")
            mXmlelem.InnerText = GetKeyword()
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("PicLocation")
            mXmlelem.InnerText = GetPicLocation()
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("DataLocation")
            mXmlelem.InnerText = GetDataLocation()
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("OnlyShopping")
            ' A VB Boolean converted with CInt gives -1 for True and 0 for False, so these flags
            ' are stored as "-1" or "0", not "1" or "0".
            mXmlelem.InnerText = CStr(CInt(GetOnlyShopping()))
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("OnlyInfomation")
            mXmlelem.InnerText = CStr(CInt(GetOnlyInfomation()))
            rootNode.AppendChild(mXmlelem)
            ' The element name is a non-ASCII string; CreateElement accepts it because XML names
            ' allow Unicode letters.
            mXmlelem = mXmlDom.CreateElement("多余价格为整数")
            mXmlelem.InnerText = CStr(CInt(GetExecute()))
            rootNode.AppendChild(mXmlelem)
            mXmlnode = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "Page", String.Empty)
            mXmlelem = mXmlDom.CreateElement("Min")
            ' Negative page bounds are stored as 0, e.g. a page point of (-3, 10) writes Min "0"
            ' and Max "10". IIf returns Object, which is converted to text when assigned to
            ' InnerText.
            mXmlelem.InnerText = IIf(GetPage().X > 0, GetPage().X, 0)
            mXmlnode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("Max")
            mXmlelem.InnerText = IIf(GetPage().Y > 0, GetPage().Y, 0)
            mXmlnode.AppendChild(mXmlelem)
            rootNode.AppendChild(mXmlnode)
            mXmlnode = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "Price", String.Empty)
            mXmlelem = mXmlDom.CreateElement("Min")
            ' The price range is clamped the same way as the page range, so no negative bound is
            ' ever written.
            mXmlelem.InnerText = IIf(GetPriceRange().X > 0, GetPriceRange().X, 0)
            mXmlnode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("Max")
            mXmlelem.InnerText = IIf(GetPriceRange().Y > 0, GetPriceRange().Y, 0)
            mXmlnode.AppendChild(mXmlelem)
            rootNode.AppendChild(mXmlnode)
            ' Each of the optional maps is written only when it is not Nothing; an empty map still
            ' produces its empty section element.
            If Not ApiAcquisition Is Nothing Then
                Dim mXmlNode1 As Xml.XmlNode
                mXmlNode1 = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "API", String.Empty)
                For Each pair As KeyValuePair(Of String, String) In ApiAcquisition
                    ' Keys become element names as they are, so a key that is not a valid XML name
                    ' (for example one containing a space) makes CreateElement throw and aborts
                    ' the whole save.
                    mXmlelem = mXmlDom.CreateElement(pair.Key)
                    mXmlelem.InnerText = pair.Value
                    mXmlNode1.AppendChild(mXmlelem)
                Next
                rootNode.AppendChild(mXmlNode1)
            End If
            If Not PidAcquisition Is Nothing Then
                Dim mXmlNode1 As Xml.XmlNode
                mXmlNode1 = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "PID", String.Empty)
                For Each pair As KeyValuePair(Of String, String) In PidAcquisition
                    ' PID keys have every "mmp_" replaced by "mKey" before use as element names,
                    ' e.g. "mmp_12" becomes "mKey12"; values are kept unchanged.
                    mXmlelem = mXmlDom.CreateElement(pair.Key.Replace("mmp_", "mKey"))
                    mXmlelem.InnerText = pair.Value
                    mXmlNode1.AppendChild(mXmlelem)
                Next
                rootNode.AppendChild(mXmlNode1)
            End If
            If Not ApiShopAcquisition Is Nothing Then
                Dim mXmlNode1 As Xml.XmlNode
                mXmlNode1 = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "ShopInfo", String.Empty)
                For Each pair As KeyValuePair(Of String, String) In ApiShopAcquisition
                    mXmlelem = mXmlDom.CreateElement(pair.Key)
                    mXmlelem.InnerText = pair.Value
                    mXmlNode1.AppendChild(mXmlelem)
                Next
                rootNode.AppendChild(mXmlNode1)
            End If
            If Not URLAcquisition Is Nothing Then
                Dim mXmlNode1 As Xml.XmlNode
                mXmlNode1 = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "CollectionURL", String.Empty)
                ' Every collection URL is written as an element named "API" inside CollectionURL,
                ' in list order.
                For Index As Integer = 0 To URLAcquisition.Count - 1
                    mXmlelem = mXmlDom.CreateElement("API")
                    mXmlelem.InnerText = URLAcquisition.Item(Index)
                    mXmlNode1.AppendChild(mXmlelem)
                Next
                rootNode.AppendChild(mXmlNode1)
            End If
            mXmlnode = mXmlDom.CreateNode(Xml.XmlNodeType.Element, "NextTimeList", String.Empty)
            For i As Integer = 0 To GetAcqTime().Count - 1
                mXmlelem = mXmlDom.CreateElement("Time")
                ' Only the time of day is kept, so a scheduled entry at 08:30 writes "08:30:00"
                ' and its date part is dropped.
                mXmlelem.InnerText = GetAcqTime()(i).TimeOfDay.ToString
                mXmlnode.AppendChild(mXmlelem)
            Next
            rootNode.AppendChild(mXmlnode)
            mXmlelem = mXmlDom.CreateElement("EveryDay")
            mXmlelem.InnerText = CStr(CInt(GetEveryDay()))
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("Line")
            mXmlelem.InnerText = CStr(GetRatePage())
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("IsBand")
            mXmlelem.InnerText = CStr(CInt(GetRateRnd()))
            rootNode.AppendChild(mXmlelem)
            mXmlelem = mXmlDom.CreateElement("RunAtStartup")
            mXmlelem.InnerText = CStr(CInt(GetAcqShop()))
            rootNode.AppendChild(mXmlelem)
            ' The upload rules build their node through the same XmlDocument, which lets it be
            ' appended to this root; a node from another document could not be appended.
            mXmlnode = GetUploadRules().BuildConfigNode(mXmlDom)
            rootNode.AppendChild(mXmlnode)
            ' The root is attached only after all children are filled, so the document has exactly
            ' one element.
            mXmlDom.AppendChild(rootNode)
            SetXmlDoc(mXmlDom)
        End Sub
        ''' <summary>
        ''' Writes the completed result ids and then the completed shop ids as CRLF-separated lines
        ''' into a .txt file in the startup folder, named after the task file's stem (a task file
        ''' "abc.xml" gives "abc.txt").
        ''' </summary>
        Public Sub SaveTextFile()
            Dim s As String = String.Empty
            If GetCompleteResultId().Count > 0 Then s = Join(GetCompleteResultId().ToArray, vbCrLf)
            ' The CRLF separator is added only when result ids were already written, so a task
            ' with shop ids only does not start with a blank line.
            If GetCompleteShopId().Count > 0 Then s &= IIf(s.Length > 0, vbCrLf, String.Empty) & Join(GetCompleteShopId().ToArray, vbCrLf)
            ' When both lists are empty nothing is written, so any earlier text file for the task
            ' is left as it was.
            If s.Length > 0 Then File.WriteAllText(Application.StartupPath & IO.Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(GetTaskFileName()) & ".txt", s)
        End Sub
#End Region

        ''' <summary>
        ''' Each ReportStep method forwards its message to ReportTask with the same two fixed
        ''' arguments; DebuggerStepThrough makes the debugger step over these wrappers.
        ''' </summary>
        <DebuggerStepThrough()> _
        Private Shared Sub ReportStepOne(ByVal message As String)
            ReportTask(message, -1, -16777216)
        End Sub
        <DebuggerStepThrough()> _
        Private Shared Sub ReportStepTwo(ByVal message As String)
            ReportTask(message, -1, -16777216)
        End Sub
        <DebuggerStepThrough()> _
        Private Shared Sub ReportStepThree(ByVal message As String)
            ReportTask(message, -1, -16777216)
        End Sub
        <DebuggerStepThrough()> _
        Private Shared Sub ReportStepFour(ByVal message As String)
            ReportTask(message, -1, -16777216)
        End Sub
        <DebuggerStepThrough()> _
        Private Shared Sub ReportStepFive(ByVal message As String)
            ReportTask(message, -1, -16777216)
        End Sub

        ''' <summary>
        ''' Callback signatures that receive the task when a mission ends or starts.
        ''' </summary>
        Public Delegate Sub MissionOverHandler(ByVal task As AcquisitionTask)
        Public Delegate Sub MissionStartHandler(ByVal task As AcquisitionTask)
    End Class
    Partial Public Class ApplicationData
        ''' <summary>
        ''' Lookup tables held for the whole application; the constructor creates six of them, while
        ''' KeyLinkLib, TagLib and SynonymsLib stay Nothing until loaded or assigned.
        ''' </summary>
        Private _dataBaseCases As Dictionary(Of String, DataBaseConfig)
        Private _domainNameList As List(Of String)
        Private _waterMarkCaseMap As Dictionary(Of String, WaterMarkConfig)
        Private _picZoomCaseMap As Dictionary(Of String, ThumbnailCase)
        Private _thumbnailCaseMap As Dictionary(Of String, ThumbnailCase)
        Private _bodyCodeMap As Dictionary(Of String, BodyCodeEntry)
        Private _keyLinkLibMap As Dictionary(Of String, Dictionary(Of String, String))
        Private _tagLibMap As Dictionary(Of String, List(Of String))
        Private _synonymsLibMap As Dictionary(Of String, SynonymConfig)
        Private _segmenter As WordSegmenter
        Private _randomNameSource As RandomNameSource

        ''' <summary>
        ''' Starts with empty collections so Save can enumerate them without null checks; the lazily
        ''' filled libraries are not created here.
        ''' </summary>
        Public Sub New()
            DataBases = New Dictionary(Of String, DataBaseConfig)
            WaterMarkCases = New Dictionary(Of String, WaterMarkConfig)
            PicZoomCases = New Dictionary(Of String, ThumbnailCase)
            ThumbnailCases = New Dictionary(Of String, ThumbnailCase)
            BodyCodes = New Dictionary(Of String, BodyCodeEntry)
            DomainNames = New List(Of String)
        End Sub

        Public Property DataBases() As Dictionary(Of String, DataBaseConfig)
            Get
                Return Me._dataBaseCases
            End Get
            Set(ByVal value As Dictionary(Of String, DataBaseConfig))
                Me._dataBaseCases = value
            End Set
        End Property
        Public Property DomainNames() As List(Of String)
            Get
                Return Me._domainNameList
            End Get
            Set(ByVal value As List(Of String))
                Me._domainNameList = value
            End Set
        End Property
        Public Property WaterMarkCases() As Dictionary(Of String, WaterMarkConfig)
            Get
                Return Me._waterMarkCaseMap
            End Get
            Set(ByVal value As Dictionary(Of String, WaterMarkConfig))
                Me._waterMarkCaseMap = value
            End Set
        End Property
        Public Property PicZoomCases() As Dictionary(Of String, ThumbnailCase)
            Get
                Return Me._picZoomCaseMap
            End Get
            Set(ByVal value As Dictionary(Of String, ThumbnailCase))
                Me._picZoomCaseMap = value
            End Set
        End Property
        Public Property ThumbnailCases() As Dictionary(Of String, ThumbnailCase)
            Get
                Return Me._thumbnailCaseMap
            End Get
            Set(ByVal value As Dictionary(Of String, ThumbnailCase))
                Me._thumbnailCaseMap = value
            End Set
        End Property
        Public Property BodyCodes() As Dictionary(Of String, BodyCodeEntry)
            Get
                Return Me._bodyCodeMap
            End Get
            Set(ByVal value As Dictionary(Of String, BodyCodeEntry))
                Me._bodyCodeMap = value
            End Set
        End Property
        Public Property KeyLinkLib() As Dictionary(Of String, Dictionary(Of String, String))
            Get
                Return Me._keyLinkLibMap
            End Get
            Set(ByVal value As Dictionary(Of String, Dictionary(Of String, String)))
                Me._keyLinkLibMap = value
            End Set
        End Property
        Public Property TagLib() As Dictionary(Of String, List(Of String))
            Get
                Return Me._tagLibMap
            End Get
            Set(ByVal value As Dictionary(Of String, List(Of String)))
                Me._tagLibMap = value
            End Set
        End Property
        Public Property SynonymsLib() As Dictionary(Of String, SynonymConfig)
            Get
                Return Me._synonymsLibMap
            End Get
            Set(ByVal value As Dictionary(Of String, SynonymConfig))
                Me._synonymsLibMap = value
            End Set
        End Property
        ''' <summary>
        ''' Creates the random name source on first read and asks it for a new name on every read,
        ''' so two reads can return different values.
        ''' </summary>
        Public ReadOnly Property RndName() As String
            Get
                If Me._randomNameSource Is Nothing Then Me._randomNameSource = New RandomNameSource
                Return Me._randomNameSource.RndRiverName
            End Get
        End Property

        ''' <summary>
        ''' Reads Conf\&lt;filename&gt;.txt under the startup folder into a key-to-link map and
        ''' stores it under filename; returns False without touching KeyLinkLib when the file is
        ''' missing.
        ''' </summary>
        Public Function LoadKeyLinkLib(ByVal filename As String) As Boolean
            Dim base As String = Application.StartupPath
            ' Appends a backslash only when the startup path does not already end in a separator,
            ' so "C:\App" and "C:\App\" both give "C:\App\Conf\...".
            If base.Substring(base.Length - 1, 1) <> Path.DirectorySeparatorChar Then base &= "\"
            If File.Exists(base & "Conf\" & filename & ".txt") Then
                ' KeyLinkLib is not created by the constructor, so the first successful load
                ' creates it.
                If Me.KeyLinkLib Is Nothing Then Me.KeyLinkLib = New Dictionary(Of String, Dictionary(Of String, String))
                ' Splitting on CR alone leaves the LF of CRLF text at the start of each following
                ' line; the Trim calls below remove it from keys and values.
                Dim lines() As String = File.ReadAllText(base & "Conf\" & filename & ".txt").Split(vbCr)
                Dim linklib As New Dictionary(Of String, String)
                For Each line As String In lines
                    Dim xs() As String = line.Split("|")
                    ' Only lines with at least one "|" count; text after a second "|" is ignored,
                    ' and a repeated key keeps its first value, e.g. "a|x" then "a|y" keeps "x".
                    If xs.Length > 1 AndAlso Not linklib.ContainsKey(xs(0).Trim) Then linklib.Add(xs(0).Trim, xs(1).Trim)
                Next
                ' Dictionary.Add throws when the same filename is loaded a second time, so callers
                ' must load each library only once.
                Me.KeyLinkLib.Add(filename, linklib)
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Reads Conf\&lt;filename&gt;.txt as one comma-separated tag list and stores it under
        ''' filename, returning False when the file does not exist.
        ''' </summary>
        Public Function LoadTagLib(ByVal filename As String) As Boolean
            Dim base As String = Application.StartupPath
            If base.Substring(base.Length - 1, 1) <> Path.DirectorySeparatorChar Then base &= "\"
            If File.Exists(base & "Conf\" & filename & ".txt") Then
                If Me.TagLib Is Nothing Then Me.TagLib = New Dictionary(Of String, List(Of String))
                ' This local list shadows the property name; Me.TagLib below still refers to the
                ' property.
                Dim TagLib As New List(Of String)
                ' Tags are not trimmed, so "a, b,,c" yields "a", " b", "" and "c", including the
                ' empty entry.
                Dim tags() As String = File.ReadAllText(base & "Conf\" & filename & ".txt").Split(",")
                TagLib.AddRange(tags)
                ' As with LoadKeyLinkLib, loading the same filename twice throws from
                ' Dictionary.Add.
                Me.TagLib.Add(filename, TagLib)
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Writes all application tables to data.xml in the startup folder and returns False if any
        ''' step throws, so the caller only sees the flag and never the exception.
        ''' </summary>
        Public Function Save() As Boolean
            Try
                Dim oXmlDom As New System.Xml.XmlDocument()
                Dim rootNode As System.Xml.XmlNode = oXmlDom.AppendChild(oXmlDom.CreateElement("Runing"))
                ' The sections and element names are those Load reads back.
                Dim section As Func(Of String, Xml.XmlNode) = Function(name) rootNode.AppendChild(oXmlDom.CreateElement(name))
                ' Adds a child element under parent; passing Nothing as value leaves it empty,
                ' which is how container elements such as DataBase or Offset are made.
                Dim add As Func(Of Xml.XmlNode, String, Object, Xml.XmlNode) = Function(parent, name, value)
                                                                                   Dim element = parent.AppendChild(oXmlDom.CreateElement(name))
                                                                                   If value IsNot Nothing Then element.InnerText = CStr(value)
                                                                                   Return element
                                                                               End Function
                ' Stores a point as a named element with X and Y children, e.g. (5, 8) becomes an
                ' Offset element with X "5" and Y "8".
                Dim addPoint As Action(Of Xml.XmlNode, String, Point) = Sub(parent, name, value)
                                                                             Dim element = add(parent, name, Nothing)
                                                                             add(element, "X", value.X)
                                                                             add(element, "Y", value.Y)
                                                                         End Sub
                Dim mXmlNode1 = section("DataBases")
                ' Dictionary keys are not written; only the fields of each value are, so each
                ' entry's Caption is what identifies it in the file.
                For Each dataBase As KeyValuePair(Of String, DataBaseConfig) In Me.DataBases
                    Dim d = dataBase.Value, mXmlnode = add(mXmlNode1, "DataBase", Nothing)
                    add(mXmlnode, "Caption", d.Caption)
                    add(mXmlnode, "Server", d.Server)
                    add(mXmlnode, "CodeName", d.CodeName)
                    add(mXmlnode, "UserName", d.UserName)
                    add(mXmlnode, "Password", d.Password)
                    add(mXmlnode, "DataBase", d.DataBase)
                    add(mXmlnode, "TableName", d.TableName)
                    ' The database type enum is stored as its numeric value through CByte, so an
                    ' enum value outside 0 to 255 makes the conversion throw and the save return
                    ' False.
                    add(mXmlnode, "Type", CByte(d.DbType))
                    ' Optional entries are left out when unset, as Load treats a missing element.
                    If d.AppKey IsNot Nothing Then add(mXmlnode, "AppKey", d.AppKey)
                    ' These element names come from the string table rather than literals; they
                    ' must match the names used when the file is read.
                    If d.AppSecret IsNot Nothing Then add(mXmlnode, StringTable.GetString(-1793910278), d.AppSecret)
                    If d.Pid IsNot Nothing Then add(mXmlnode, StringTable.GetString(-1793910325), d.Pid)
                    If d.IsTDJPid IsNot Nothing Then add(mXmlnode, StringTable.GetString(-1793910311), d.IsTDJPid)
                    If d.AddSql IsNot Nothing Then add(mXmlnode, "AddSql", d.AddSql)
                Next
                Dim mXmlNode2 = section("DomainNames")
                ' If DomainNames or any other table was set to Nothing, the For Each throws inside
                ' the Try and the save returns False.
                For Each domainName As String In Me.DomainNames
                    add(mXmlNode2, "DomainName", domainName)
                Next
                Dim mXmlNode3 = section("WaterMarkCases")
                For Each piczoomer As KeyValuePair(Of String, WaterMarkConfig) In Me.WaterMarkCases
                    Dim mXmlnode = add(mXmlNode3, "WaterMarkCase", Nothing)
                    add(mXmlnode, "Caption", piczoomer.Value.Caption)
                    add(mXmlnode, "MarkImgPath", piczoomer.Value.MarkImgPath)
                    ' The placement enum is also stored as a byte number.
                    add(mXmlnode, "MarkImgAplace", CByte(piczoomer.Value.MarkImgAplace))
                    addPoint(mXmlnode, "Offset", piczoomer.Value.Offset)
                Next
                ' PicZoomCases and ThumbnailCases share one layout, so a single loop writes both,
                ' each under its own section name with "Case" children.
                For Each cases In {New KeyValuePair(Of String, Dictionary(Of String, ThumbnailCase))("PicZoomCases", Me.PicZoomCases), New KeyValuePair(Of String, Dictionary(Of String, ThumbnailCase))("ThumbnailCases", Me.ThumbnailCases)}
                    Dim mXmlNode4 = section(cases.Key)
                    For Each piczoomer As KeyValuePair(Of String, ThumbnailCase) In cases.Value
                        Dim mXmlnode = add(mXmlNode4, "Case", Nothing)
                        add(mXmlnode, "Caption", piczoomer.Value.Caption)
                        addPoint(mXmlnode, "Ration", piczoomer.Value.Ration)
                    Next
                Next
                Dim mXmlNode5 = section("BodyCodes")
                For Each bodycode As KeyValuePair(Of String, BodyCodeEntry) In Me.BodyCodes
                    Dim mXmlnode = add(mXmlNode5, "BodyCode", Nothing)
                    add(mXmlnode, "Caption", bodycode.Value.Caption)
                    add(mXmlnode, "PattenText", bodycode.Value.PattenText)
                Next
                ' The whole file is rewritten in one call, using the application's default
                ' encoding, only after every section was built; an exception earlier leaves the
                ' existing data.xml untouched.
                File.WriteAllText(Application.StartupPath & "\data.xml", oXmlDom.OuterXml, 公共.DefaultEncoding)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
    End Class
End Module

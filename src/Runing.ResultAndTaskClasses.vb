' Records from an acquisition run are kept as Record objects on an AcquisitionResult and written
' out as one XML document. BuildResultDocument builds the skeleton: a header, the upload-rule
' config node and empty containers. SaveResult fills those containers through BuildRecordNode and
' the tag entries, passes the XML text and a file path to 公共.ajr, and then calls either the web
' interface or the task's text save. AcquisitionTask holds one task's settings in get/set pairs
' and is driven by a Windows Forms timer. Each tick queues the task in the shared RuningMission
' list, and a worker thread is started only when that task is alone in the list.
Imports System.Xml
Imports System.IO
Partial Public Module Runing
    Partial Public Class AcquisitionResult
        '采集结果
#Region " Public Members "
#End Region
        ''' <summary>
        ''' Groups the tags collected for a result under one title. SaveResult writes TagTitle once
        ''' and then one entry per dictionary value, using each value's TagName and TagCount; the
        ''' dictionary key itself is not written.
        ''' </summary>
        Public Class AcquisitionTags
            Public TagValues As Dictionary(Of String, TagEntry)
            Public TagTitle As String
        End Class
        Partial Public Class TagEntry
            Public TagName As String    '标签内容
            Public TagCount As Integer   '出现次数
            Public TagWeight As Integer   '权值:0[不处理],1[处理],
            Private _tagIds As List(Of Integer)

            ''' <summary>
            ''' Stores the given text as TagName and passes a fresh empty list to ArticleIds, so a
            ''' new entry starts with no ids. TagCount and TagWeight keep their default of 0.
            ''' </summary>
            Public Sub New(ByVal 标签内容 As String)
                TagName = 标签内容
                ArticleIds(New List(Of Integer))
            End Sub
        End Class

        ''' <summary>
        ''' Status of a record, stored in one byte. BuildRecordNode writes the numeric value of the
        ''' member, not its name, into the saved XML.
        ''' </summary>
        Public Enum AcquisitionErrInfo As Byte
            采集完成 = 0
            已上传 = 1
            采集失败 = 2
            下载图片失败 = 3
            上传图片失败 = 4
            上传略缩图失败 = 5
            导入数据库失败 = 6
            FailCreateFolder = 7
            淘客链接获取失败 = 8
            ''' <summary>
            ''' These aliases share values with existing members: PicDownloadFailed equals 下载图片失败
            ''' (3), and PicUploadFailed and FailUploadImage both equal 上传图片失败 (4). They therefore
            ''' compare equal to those members and are saved as the same number.
            ''' </summary>
            PicDownloadFailed = 下载图片失败
            PicUploadFailed = 上传图片失败
            FailUploadImage = 上传图片失败
        End Enum
        ''' <summary>
        ''' One acquired item with its shop details and optional Rate entries. Every string field
        ''' starts as String.Empty rather than Nothing, so a field that was never assigned is saved
        ''' as an empty element.
        ''' </summary>
        <Serializable()> Public Class Record
            Public Rates As List(Of Rate)
            ''' <summary>
            ''' PicWidth, PicHeight and PicFileSize are not written by BuildRecordNode, so they do
            ''' not appear in the saved XML.
            ''' </summary>
            Public PicWidth As String = String.Empty
            Public PicHeight As String = String.Empty
            Public PicFileSize As String = String.Empty
#Region " Private Members "
            Private _Nick As String = String.Empty
            Private _Sendate As String = String.Empty
            Private _Title As String = String.Empty
            Private _PicUrl As String = String.Empty
            Private _PicAddress As String = String.Empty
            Private _LitPicAddress As String = String.Empty
            Private _PicFtpUrl As String = String.Empty
            Private _Link As String = String.Empty
            Private _Price As Single
            Private _Id As String = String.Empty
            Private _ShopNick As String = String.Empty
            Private _ShopLink As String = String.Empty
            Private _ShopTitle As String = String.Empty
            Private _ShopDesc As String = String.Empty
            Private _ShopPicPath As String = String.Empty
            Private _Synopsis As String = String.Empty
            Private _Tag As String = String.Empty
            Private _onsale As Boolean
            ''' <summary>
            ''' Reference back to an AcquisitionResult, held only through SetResult/GetResult and
            ''' not written into the XML.
            ''' </summary>
            Private _Result As AcquisitionResult
            Private _AcquisitionInfo As AcquisitionErrInfo
            ''' <summary>
            ''' _TotalId, _DescHtml, _RateUrl and IsTmall are, like the picture-size fields, left
            ''' out of the element that BuildRecordNode builds.
            ''' </summary>
            Private _TotalId As Integer
            Private _DescHtml As String = String.Empty
            Private _RateUrl As String = String.Empty
            Public IsTmall As Boolean
#End Region
            Public Function GetNick() As String
                Return _Nick
            End Function
            Public Sub SetNick(ByVal Value As String)
                _Nick = Value
            End Sub
            Public Function GetSendDate() As String
                Return _Sendate
            End Function
            Public Sub SetSendDate(ByVal Value As String)
                _Sendate = Value
            End Sub
            Public Function GetTitle() As String
                Return _Title
            End Function
            Public Sub SetTitle(ByVal Value As String)
                _Title = Value
            End Sub
            Public Function GetPicUrl() As String
                Return _PicUrl
            End Function
            Public Sub SetPicUrl(ByVal Value As String)
                _PicUrl = Value
            End Sub
            Public Function GetPicAddress() As String
                Return _PicAddress
            End Function
            Public Sub SetPicAddress(ByVal Value As String)
                _PicAddress = Value
            End Sub
            Public Function GetLitPicAddress() As String
                Return _LitPicAddress
            End Function
            Public Sub SetLitPicAddress(ByVal value As String)
                _LitPicAddress = value
            End Sub
            Public Function GetPicFtpUrl() As String
                Return _PicFtpUrl
            End Function
            Public Sub SetPicFtpUrl(ByVal Value As String)
                _PicFtpUrl = Value
            End Sub
            Public Function GetLink() As String
                Return _Link
            End Function
            Public Sub SetLink(ByVal Value As String)
                _Link = Value
            End Sub
            Public Function GetPrice() As Single
                Return _Price
            End Function
            Public Sub SetPrice(ByVal Value As Single)
                _Price = Value
            End Sub
            Public Function GetId() As String
                Return _Id
            End Function
            Public Sub SetId(ByVal Value As String)
                _Id = Value
            End Sub
            Public Function GetShopNick() As String
                Return _ShopNick
            End Function
            Public Sub SetShopNick(ByVal Value As String)
                _ShopNick = Value
            End Sub
            Public Function GetShopLink() As String
                Return _ShopLink
            End Function
            Public Sub SetShopLink(ByVal Value As String)
                _ShopLink = Value
            End Sub
            Public Function GetShopTitle() As String
                Return _ShopTitle
            End Function
            Public Sub SetShopTitle(ByVal Value As String)
                _ShopTitle = Value
            End Sub
            Public Function GetShopDesc() As String
                Return _ShopDesc
            End Function
            Public Sub SetShopDesc(ByVal Value As String)
                _ShopDesc = Value
            End Sub
            Public Function GetShopPicPath() As String
                Return _ShopPicPath
            End Function
            Public Sub SetShopPicPath(ByVal Value As String)
                _ShopPicPath = Value
            End Sub
            Public Function GetSynopsis() As String
                Return _Synopsis
            End Function
            Public Sub SetSynopsis(ByVal Value As String)
                _Synopsis = Value
            End Sub
            Public Function GetTag() As String
                Return _Tag
            End Function
            Public Sub SetTag(ByVal Value As String)
                _Tag = Value
            End Sub
            Public Function IsOnSale() As Boolean
                Return _onsale
            End Function
            Public Sub SetOnSale(ByVal value As Boolean)
                _onsale = value
            End Sub
            Public Function GetResult() As AcquisitionResult
                Return _Result
            End Function
            Public Sub SetResult(ByVal value As AcquisitionResult)
                _Result = value
            End Sub
            Public Function GetAcquisitionInfo() As AcquisitionErrInfo
                Return _AcquisitionInfo
            End Function
            Public Sub SetAcquisitionInfo(ByVal value As AcquisitionErrInfo)
                _AcquisitionInfo = value
            End Sub
            Public Function GetTotalId() As Integer
                Return _TotalId
            End Function
            Public Sub SetTotalId(ByVal value As Integer)
                _TotalId = value
            End Sub
            Public Function GetDescHtml() As String
                Return _DescHtml
            End Function
            Public Sub SetDescHtml(ByVal value As String)
                _DescHtml = value
            End Sub
            Public Function GetRateUrl() As String
                Return _RateUrl
            End Function
            Public Sub SetRateUrl(ByVal value As String)
                _RateUrl = value
            End Sub
        End Class
        ''' <summary>
        ''' One Rate entry attached to a Record. BuildRecordNode writes its six fields in
        ''' declaration order, and Nick reuses the same element name as the record's own nick.
        ''' </summary>
        Public Class Rate
            Public Nick As String = String.Empty
            Public Content As String = String.Empty
            Public [Date] As String = String.Empty
            Public Reply As String = String.Empty
            Public AppendComment As String = String.Empty
            Public Picture As String = String.Empty
        End Class
        ''' <summary>
        ''' Builds the result XML, writes it out, then runs the post-save step chosen by
        ''' My.Settings.WebSiteSaveID. The task argument supplies the data folder, the case name,
        ''' the Line used in logging and the post-save targets. Every exception is caught and logged
        ''' rather than passed to the caller.
        ''' </summary>
        Public Sub SaveResult(ByVal e As AcquisitionTask)
            Try
                Dim doc As XmlDocument, rec As Record
                ' The skeleton must come first, because the loops below find the root and its
                ' containers by the same element names BuildResultDocument used. If one side is
                ' renamed without the other, the indexer returns Nothing and AppendChild throws.
                doc = BuildResultDocument(Me)

                ' A record that is in both Records and ErrRecords is written once, under the error
                ' container. Contains compares by reference here, since Record does not override
                ' Equals.
                For Each rec In Records
                    If ErrRecords.Contains(rec) Then Continue For
                    doc(StringTable.io(-1793912623))(StringTable.io(-1793912745)).AppendChild(BuildRecordNode(doc, rec))
                Next
                ' Error records are appended in their own list order, after all the normal
                ' records.
                For Each rec In ErrRecords
                    doc(StringTable.io(-1793912623))(StringTable.io(-1793912039)).AppendChild(BuildRecordNode(doc, rec))
                Next
                ' Both checks are needed: a result with no Tags object, or with no dictionary,
                ' leaves the tags container empty instead of throwing.
                If Not Me.Tags Is Nothing AndAlso Not Me.Tags.TagValues Is Nothing Then
                    Dim element As XmlElement = doc.CreateElement(StringTable.io(-1793912086))
                    element.InnerText = Me.Tags.TagTitle
                    Dim tagsNode As XmlNode
                    tagsNode = doc(StringTable.io(-1793912623))(StringTable.io(-1793914864))
                    tagsNode.AppendChild(element)

                    ' Each dictionary value becomes one child holding the tag text and its count,
                    ' and the count is converted to its decimal text.
                    For Each pair As KeyValuePair(Of String, TagEntry) In Me.Tags.TagValues
                        Dim tagNode As XmlNode = doc.CreateElement(StringTable.io(-1793912077))

                        element = doc.CreateElement(StringTable.io(-1793890603))
                        element.InnerText = pair.Value.TagName
                        tagNode.AppendChild(element)

                        element = doc.CreateElement(StringTable.io(-1793912065))
                        element.InnerText = pair.Value.TagCount
                        tagNode.AppendChild(element)

                        tagsNode.AppendChild(tagNode)
                    Next
                End If
                ' The path is built only on the first save. Later calls reuse FileAdd, so repeated
                ' saves of the same result go to the same file even if the task's data location or
                ' case name has changed since.
                If Me.FileAdd.Length = 0 Then
                    Dim dataLocation As String = e.GetDataLocation()
                    Dim caseName As String = e.GetCaseName()
                    Dim invalidChars As [Char]() = Path.GetInvalidFileNameChars()
                    ' Every invalid file-name character in the case name is replaced with the same
                    ' replacement text, so the case name can form part of the file name.
                    For i As Integer = 0 To invalidChars.Length - 1
                        caseName = caseName.Replace(invalidChars(i), StringTable.io(-1793912127))
                    Next

                    ' '/' is already replaced above, since every system counts it among the invalid
                    ' file-name characters.
                    caseName = caseName.Replace("/"c, "-"c)
                    ' A separator is added only when the data location does not already end with
                    ' one. On Windows, D:\data and D:\data\ both become D:\data\, followed by the
                    ' formatted current time, the cleaned case name and the fixed suffix. An empty
                    ' data location makes Substring throw, and the Catch below logs it.
                    Me.FileAdd = dataLocation & IIf(dataLocation.Substring(dataLocation.Length - 1, 1) <> Path.DirectorySeparatorChar, Path.DirectorySeparatorChar, String.Empty) & Format(DateTime.Now, StringTable.io(-1793912103)) & caseName & StringTable.io(-1793912158)
                End If
                公共.ajr(doc.OuterXml, Me.FileAdd, 公共.ajf)

                ' With WebSiteSaveID on, the web interface is called only when the task has one,
                ' so a task without it silently skips this step. With the setting off, the task's
                ' own text save runs instead.
                If My.Settings.WebSiteSaveID Then
                    If Not e.WebInterface Is Nothing Then
                        e.WebInterface.aur()
                    End If
                Else
                    e.SaveTextFile()
                End If
            Catch ex As Exception
                ' BeginInvoke marshals the log line to the main form's thread and does not wait
                ' for it to be shown. The line carries the time of day and the task's Line.
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & "——" & e.Line & "保存采集结果失败：" & ex.Message)
            End Try
        End Sub
        ''' <summary>
        ''' Turns one Record into an element whose children follow a fixed order: nick through tag,
        ''' then an optional Rate block, then the acquisition status last. Anything that reads the
        ''' saved file by position depends on this order. The document e only creates the nodes; the
        ''' caller attaches the returned node.
        ''' </summary>
        Public Function BuildRecordNode(ByVal e As XmlDocument, ByVal rec As Record) As XmlNode
            Dim node As XmlNode, element As XmlElement
            node = e.CreateNode(XmlNodeType.Element, StringTable.io(-1793912140), String.Empty)

            element = e.CreateElement(StringTable.io(-1793911846))
            element.InnerText = rec.GetNick()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911891))
            element.InnerText = rec.GetSendDate()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793912830))
            element.InnerText = rec.GetTitle()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911901))
            element.InnerText = rec.GetPicUrl()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793912795))
            element.InnerText = rec.GetPicAddress()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793912778))
            element.InnerText = rec.GetLitPicAddress()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911888))
            element.InnerText = rec.GetPicFtpUrl()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911815))
            element.InnerText = rec.GetLink()
            node.AppendChild(element)

            ' The Single goes to text through VB's implicit conversion, which uses the current
            ' culture, so 12.5 may be written as 12,5 where a comma is the decimal mark.
            element = e.CreateElement(StringTable.io(-1793912810))
            element.InnerText = rec.GetPrice()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911936))
            element.InnerText = rec.GetId()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911960))
            element.InnerText = rec.GetShopNick()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911911))
            element.InnerText = rec.GetShopLink()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793912183))
            element.InnerText = rec.GetShopTitle()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793912167))
            element.InnerText = rec.GetShopDesc()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793912216))
            element.InnerText = rec.GetShopPicPath()
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911937))
            ' In VB, CInt of a Boolean gives -1 for True and 0 for False, so an on-sale record is
            ' written as -1, not 1.
            element.InnerText = CInt(rec.IsOnSale())
            node.AppendChild(element)

            element = e.CreateElement(StringTable.io(-1793911830))
            element.InnerText = rec.GetSynopsis()
            node.AppendChild(element)

            ' Uses the same element name as the tag text in SaveResult's tag entries.
            element = e.CreateElement(StringTable.io(-1793890603))
            element.InnerText = rec.GetTag()
            node.AppendChild(element)

            ' An empty Rates list still produces an empty container element; only Nothing leaves
            ' the container out.
            If Not rec.Rates Is Nothing Then
                Dim i As Integer, ratesNode As XmlNode, rateNode As XmlNode
                ratesNode = e.CreateElement(StringTable.io(-1793911988))
                For i = 0 To rec.Rates.Count - 1
                    rateNode = e.CreateElement(StringTable.io(-1793912198))

                    element = e.CreateElement(StringTable.io(-1793911846))
                    element.InnerText = rec.Rates(i).Nick
                    rateNode.AppendChild(element)

                    element = e.CreateElement(StringTable.io(-1793912000))
                    element.InnerText = rec.Rates(i).Content
                    rateNode.AppendChild(element)

                    element = e.CreateElement(StringTable.io(-1793911979))
                    element.InnerText = rec.Rates(i).Date
                    rateNode.AppendChild(element)

                    element = e.CreateElement(StringTable.io(-1793912030))
                    element.InnerText = rec.Rates(i).Reply
                    rateNode.AppendChild(element)

                    element = e.CreateElement(StringTable.io(-1793912015))
                    element.InnerText = rec.Rates(i).AppendComment
                    rateNode.AppendChild(element)

                    element = e.CreateElement(StringTable.io(-1793912057))
                    element.InnerText = rec.Rates(i).Picture
                    rateNode.AppendChild(element)

                    ratesNode.AppendChild(rateNode)
                Next i
                node.AppendChild(ratesNode)
            End If

            ' The status is converted to its number: 采集失败 is written as 2, and PicDownloadFailed
            ' is written as 3, the same as 下载图片失败.
            element = e.CreateElement(StringTable.io(-1793911860))
            element.InnerText = rec.GetAcquisitionInfo()
            node.AppendChild(element)

            Return node
        End Function
        ''' <summary>
        ''' Creates the empty result document: an XML declaration with its encoding, then a root
        ''' holding the save time, website, case name, upload-rule config node and empty containers
        ''' for records, error records and tags. SaveResult later finds these containers by name and
        ''' fills them. BuildConfigNode is called on e.UploadRule unconditionally, so UploadRule has
        ''' to be set.
        ''' </summary>
        Public Function BuildResultDocument(ByVal e As AcquisitionResult) As XmlDocument
            Dim doc As New XmlDocument, rootNode As XmlNode, tagsNode As XmlNode, errRecordsNode As XmlNode, result As XmlDocument, recordsNode As XmlNode, rulesNode As XmlNode
            Dim xdec As XmlDeclaration = doc.CreateXmlDeclaration(StringTable.io(-1793912243), String.Empty, String.Empty)
            xdec.Encoding = StringTable.io(-1793912249)
            doc.AppendChild(xdec)
            rootNode = doc.CreateNode(XmlNodeType.Element, StringTable.io(-1793912623), String.Empty)

            ' The config node is appended here and again below. XmlNode.AppendChild moves a node
            ' that is already in the tree, so in the final document it comes after the case name,
            ' not first.
            rulesNode = e.UploadRule.BuildConfigNode(doc)
            rootNode.AppendChild(rulesNode)
            recordsNode = doc.CreateNode(XmlNodeType.Element, StringTable.io(-1793912745), String.Empty)
            errRecordsNode = doc.CreateNode(XmlNodeType.Element, StringTable.io(-1793912039), String.Empty)

            tagsNode = doc.CreateNode(XmlNodeType.Element, StringTable.io(-1793914864), String.Empty)
            Dim temp As XmlElement

            temp = doc.CreateElement(StringTable.io(-1793912756))
            ' Now is turned into text with the current culture's date format, so the layout of the
            ' stored timestamp depends on the machine doing the save.
            temp.InnerText = Now
            rootNode.AppendChild(temp)

            temp = doc.CreateElement(StringTable.io(-1793912706))
            temp.InnerText = e.Website
            rootNode.AppendChild(temp)
            temp = doc.CreateElement(StringTable.io(-1793912721))
            temp.InnerText = e.CaseName
            rootNode.AppendChild(temp)

            rootNode.AppendChild(rulesNode)
            rootNode.AppendChild(recordsNode)
            rootNode.AppendChild(errRecordsNode)
            rootNode.AppendChild(tagsNode)
            doc.AppendChild(rootNode)
            result = doc
            Return result
        End Function
    End Class
    <Serializable()> Partial Public Class AcquisitionTask
#Region " Private Members "
        Private _Caption As String
        ''' <summary>
        ''' The constructor does not create these three dictionaries or the URL list, so they stay
        ''' Nothing until they are assigned.
        ''' </summary>
        Public ApiAcquisition As Dictionary(Of String, String)
        Public PidAcquisition As Dictionary(Of String, String)
        Public ApiShopAcquisition As Dictionary(Of String, String)
        Public URLAcquisition As List(Of String)
        Private _Website As String
        Private _CaseName As String
        Private _TaskFileName As String
        Private _XmlDoc As XmlDocument
        Private _Url As String                          '采集Url
        Private _Page As Point                          '页码选项
        Private _Keyword As String                      '关键字列表或单个关键字
        Private _PriceRange As PointF                   '价格范围
        Private _PicLocation As String                  '图片地址规则
        Private _DataLocation As String                 '数据保存地址
        Private _UploadRules As UpRules                 '上传设置
        Private _OnlyShopping As Boolean
        Private _OnlyInfomation As Boolean
        Private _Execute As Boolean
        ''' <summary>
        ''' _CompleteResultId, _CompleteShopId and _AcqTime are created empty by the constructor, so
        ''' a new task starts with empty lists rather than Nothing.
        ''' </summary>
        Private _CompleteResultId As List(Of String)
        ''' <summary>
        ''' Used as the task's number in log messages, and passed as a Short to Schedule on timer
        ''' ticks.
        ''' </summary>
        Public Line As Integer
        Private _ListRow As DataGridViewRow
        Private _AcqTime As List(Of DateTime)
        Private _EveryDay As Boolean
        Private _RatePage As Integer
        ''' <summary>
        ''' Holds a Boolean as an Integer: SetRateRnd(True) stores -1, and GetRateRnd reads any
        ''' nonzero value back as True.
        ''' </summary>
        Private _RateRnd As Integer
        Private _AcqShop As Boolean
        Private _CompleteShopId As List(Of String)
        ''' <summary>
        ''' Declared WithEvents so that OnTimerTick is bound through Handles. Assigning another
        ''' timer through SetTimeRun moves that binding to the new instance and detaches it from the
        ''' old one.
        ''' </summary>
        Private WithEvents TimeRun As Windows.Forms.Timer
#End Region

        Public NexRunTime As DateTime
        Public WebInterface As 公共.Website
        Private _State As MissionState
        Public StateErrInfo As String = String.Empty
        ''' <summary>
        ''' Worker thread for RunTask, created in OnTimerTick only when this task is the sole entry
        ''' in RuningMission.
        ''' </summary>
        Private RunThread As Threading.Thread
#Region " Custom Events "
        Public Event MissionOver As MissionOverHandler
        Public Event MissionStart As MissionStartHandler
#End Region
        ''' <summary>
        ''' Creates the shared RuningMission list on first use, so every task created afterwards
        ''' adds itself to the same list. It gives the task empty id and time lists and its own
        ''' timer, which is not started here. It also subscribes the task to its own events:
        ''' MissionStart goes to HaveMissionStart and MissionOver to UpdateTaskStatus.
        ''' </summary>
        Public Sub New()
            If RuningMission Is Nothing Then RuningMission = New List(Of AcquisitionTask)
            SetCompleteResultId(New List(Of String))
            SetCompleteShopId(New List(Of String))
            SetAcqTime(New List(Of DateTime))
            TimeRun = New Windows.Forms.Timer
            AddHandler MissionStart, AddressOf HaveMissionStart
            AddHandler MissionOver, AddressOf UpdateTaskStatus
        End Sub
#Region " Accessors "
        Public Function GetCaption() As String
            Return _Caption
        End Function
        ''' <summary>
        ''' Example: with a task file of C:\tasks\old.xml, SetCaption("Daily") changes the stored
        ''' name to C:\tasks\Daily.xml. Only the field is updated; nothing on disk is renamed here.
        ''' </summary>
        Public Sub SetCaption(ByVal Value As String)
            _Caption = Value
            ' The task file is renamed only when a file name is already set. It stays in the same
            ' directory with the same extension, and its name becomes the caption.
            If Not GetTaskFileName() Is Nothing Then Me.SetTaskFileName(IO.Path.Combine(IO.Path.GetDirectoryName(GetTaskFileName()), GetCaption() & IO.Path.GetExtension(GetTaskFileName())))
        End Sub
        Public Function GetWebsite() As String
            Return _Website
        End Function
        Public Sub SetWebsite(ByVal Value As String)
            _Website = Value
        End Sub
        Public Function GetCaseName() As String
            Return _CaseName
        End Function
        Public Sub SetCaseName(ByVal Value As String)
            _CaseName = Value
        End Sub
        Public Function GetTaskFileName() As String
            Return _TaskFileName
        End Function
        Public Sub SetTaskFileName(ByVal Value As String)
            _TaskFileName = Value
        End Sub
        Public Function GetXmlDoc() As XmlDocument
            Return _XmlDoc
        End Function
        Public Sub SetXmlDoc(ByVal Value As XmlDocument)
            _XmlDoc = Value
        End Sub
        Public Function GetUrl() As String
            Return _Url
        End Function
        Public Sub SetUrl(ByVal Value As String)
            _Url = Value
        End Sub
        Public Function GetPage() As Point
            Return _Page
        End Function
        Public Sub SetPage(ByVal Value As Point)
            _Page = Value
        End Sub
        Public Function GetKeyword() As String
            Return _Keyword
        End Function
        Public Sub SetKeyword(ByVal Value As String)
            _Keyword = Value
        End Sub
        Public Function GetPriceRange() As PointF
            Return _PriceRange
        End Function
        Public Sub SetPriceRange(ByVal Value As PointF)
            _PriceRange = Value
        End Sub
        Public Function GetPicLocation() As String
            Return _PicLocation
        End Function
        Public Sub SetPicLocation(ByVal Value As String)
            _PicLocation = Value
        End Sub
        Public Function GetDataLocation() As String
            Return _DataLocation
        End Function
        Public Sub SetDataLocation(ByVal Value As String)
            _DataLocation = Value
        End Sub
        Public Function GetUploadRules() As UpRules
            Return _UploadRules
        End Function
        Public Sub SetUploadRules(ByVal Value As UpRules)
            _UploadRules = Value
        End Sub
        Public Function GetOnlyShopping() As Boolean
            Return _OnlyShopping
        End Function
        Public Sub SetOnlyShopping(ByVal Value As Boolean)
            _OnlyShopping = Value
        End Sub
        Public Function GetOnlyInfomation() As Boolean
            Return _OnlyInfomation
        End Function
        Public Sub SetOnlyInfomation(ByVal value As Boolean)
            _OnlyInfomation = value
        End Sub
        Public Function GetExecute() As Boolean
            Return _Execute
        End Function
        ''' <summary>
        ''' Passing True only sets the flag and does not start the timer. Passing False always stops
        ''' the timer, but only a task in the 排队中 or 定时执行 state is switched to 任务暂停, removed from
        ''' RuningMission and reported through ChangeState. A task in any other state keeps its
        ''' state and its list entry.
        ''' </summary>
        Public Sub SetExecute(ByVal Value As Boolean)
            _Execute = Value
            If Not _Execute Then
                TimeRun.[Stop]()
                If GetState() = MissionState.排队中 OrElse GetState() = MissionState.定时执行 Then
                    SetState(MissionState.任务暂停)
                    RuningMission.Remove(Me)
                    Runing.ChangeState(Me)
                End If
            End If
        End Sub
        Public Function GetCompleteResultId() As List(Of String)
            Return _CompleteResultId
        End Function
        Public Sub SetCompleteResultId(ByVal Value As List(Of String))
            _CompleteResultId = Value
        End Sub
        Public Function GetListRow() As DataGridViewRow
            Return Me._ListRow
        End Function
        Public Sub SetListRow(ByVal Value As DataGridViewRow)
            _ListRow = Value
        End Sub
        Public Function GetAcqTime() As List(Of DateTime)
            Return _AcqTime
        End Function
        Public Sub SetAcqTime(ByVal value As List(Of DateTime))
            _AcqTime = value
        End Sub
        Public Function GetEveryDay() As Boolean
            Return _EveryDay
        End Function
        Public Sub SetEveryDay(ByVal value As Boolean)
            _EveryDay = value
        End Sub
        Public Function GetRatePage() As Integer
            Return _RatePage
        End Function
        Public Sub SetRatePage(ByVal Value As Integer)
            _RatePage = Value
        End Sub
        Public Function GetRateRnd() As Boolean
            Return CBool(_RateRnd)
        End Function
        Public Sub SetRateRnd(ByVal Value As Boolean)
            _RateRnd = CInt(Value)
        End Sub
        Public Function GetAcqShop() As Boolean
            Return _AcqShop
        End Function
        Public Sub SetAcqShop(ByVal value As Boolean)
            _AcqShop = value
        End Sub
        Public Function GetCompleteShopId() As List(Of String)
            Return _CompleteShopId
        End Function
        Public Sub SetCompleteShopId(ByVal Value As List(Of String))
            _CompleteShopId = Value
        End Sub
        Public Function GetTimeRun() As Windows.Forms.Timer
            Return TimeRun
        End Function
        Public Sub SetTimeRun(ByVal value As Windows.Forms.Timer)
            TimeRun = value
        End Sub
        Public Function GetState() As MissionState
            Return _State
        End Function
        Public Sub SetState(ByVal Value As MissionState)
            _State = Value
        End Sub
#End Region
        ''' <summary>
        ''' A Windows Forms timer raises Tick on the UI thread, so RuningMission is changed there.
        ''' The task is marked as queued, rescheduled first if it has acquisition times, and then
        ''' appended to the shared list. Only when it is the sole entry does it switch to running,
        ''' start RunTask on a new thread and raise MissionStart; otherwise it stays queued.
        ''' ChangeState runs in both cases.
        ''' </summary>
        Private Sub OnTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeRun.Tick
            Try
                SetState(MissionState.排队中)
                If Me.GetAcqTime().Count > 0 Then
                    ' CShort throws OverflowException when Line is above 32767. The Catch below
                    ' forwards that exception, and on that tick the task is not added to the list.
                    Me.Schedule(CShort(Line))
                End If
                RuningMission.Add(Me)

                If RuningMission.Count = 1 Then
                    SetState(MissionState.采集中)
                    RunThread = New Threading.Thread(AddressOf RunTask)
                    ' RuningMission(0) is this task, because the count was just found to be 1.
                    RunThread.Start(RuningMission(0))
                    RaiseEvent MissionStart(Me)
                End If
                ChangeState(Me)
            Catch ex As Exception
                ' Any exception during the tick is passed to ForwardMessage as text and does not
                ' leave the handler.
                ForwardMessage(StringTable.io(-1793912229) & ex.Message)
            End Try
        End Sub

    End Class
End Module

' Declares helper types inside the Runing module and rebuilds an acquisition result from its XML
' text. UploadClient is a WebClient that applies one per-instance timeout to every request it
' creates, and WordSegmenter wraps a SharpICTCLAS segmenter whose dictionary and mode are fixed at
' construction. AcquisitionResult.ParseResultXml fills the CaseName, Website, AcqTime, UploadRule,
' Records, ErrRecords and Tags fields of the instance it is called on. Records are appended to
' lists made by the constructor, so parsing twice into one instance accumulates entries.
Imports System.Text
Imports System.Net
Imports System.Xml
Imports SharpICTCLAS

Partial Public Module Runing

    ''' <summary>
    ''' Holds a source name with scan-entry and name lists; the constructor starts both lists empty.
    ''' </summary>
    Public NotInheritable Class LogWriter
        Private Property Source As String
        Private Property Output As StringBuilder
        Private Property Entries As List(Of ScanEntry)
        Private Property Names As List(Of String)
        Sub New(ByVal sourceName As String)
            Source = sourceName
            Entries = New List(Of ScanEntry)
            Names = New List(Of String)
        End Sub
        Public Structure ScanEntry
            Property Timestamp As DateTime
            Property Number As Integer
            Property Offset As Integer
            Property Label As String
            Property Kind As Byte
            Property Status As Byte

            ''' <summary>
            ''' Arguments are not stored in the order of the properties: rulesid goes to Number,
            ''' imgid to Offset, state to Status, rulestate to Kind and id to Label. Timestamp is
            ''' the local time at construction.
            ''' </summary>
            Public Sub New(ByVal rulesid As Integer, ByVal imgid As Integer, ByVal [state] As Byte, ByVal rulestate As Byte, ByVal id As String)
                Timestamp = Now

                Me.Number = rulesid
                Me.Offset = imgid
                Me.Label = id
                Me.Kind = rulestate
                Me.Status = [state]
            End Sub
        End Structure

    End Class

    Public NotInheritable Class CategoryCache
        ''' <summary>
        ''' Pairs a DataTable with the 公共.Website it belongs to; neither field is set here.
        ''' </summary>
        Public Table As DataTable
        Public Site As 公共.Website
    End Class

    ''' <summary>
    ''' Simple key and value string pair filled by its constructor.
    ''' </summary>
    Public Structure ImportRow
        Dim Key As String
        Dim Value As String
        Sub New(ByVal newKey As String, ByVal newValue As String)
            Key = newKey
            Value = newValue

        End Sub
    End Structure

    Public NotInheritable Class UploadClient
        Inherits WebClient
        ''' <summary>
        ''' Arbitrary object carried with the client through GetState and SetState; the client
        ''' itself never reads it.
        ''' </summary>
        Private State As Object
        Private TimeoutSeconds As Integer
        Sub New()
            ' Default timeout is 30 seconds, used for both timeouts in GetWebRequest.
            TimeoutSeconds = 30
        End Sub

        Function GetState() As Object
            Return State
        End Function
        Sub SetState(ByVal value As Object)
            State = value

        End Sub

        Function GetTimeoutSeconds() As Integer
            Return TimeoutSeconds
        End Function
        Sub SetTimeoutSeconds(ByVal value As Integer)
            TimeoutSeconds = value

        End Sub
        ''' <summary>
        ''' The scheme is compared with a StringTable entry; only a match is treated as FTP with
        ''' KeepAlive on, and every other scheme is cast to HttpWebRequest, so an address whose
        ''' request is neither type raises InvalidCastException. Because cw is Object, Timeout and
        ''' ReadWriteTimeout are set late-bound on whichever request type was created.
        ''' </summary>
        Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
            Dim cw As Object
            If address.Scheme = StringTable.io(-1793910590) Then
                cw = CType(MyBase.GetWebRequest(address), FtpWebRequest)
                cw.KeepAlive = True
            Else
                cw = CType(MyBase.GetWebRequest(address), HttpWebRequest)
            End If
            ' Seconds become milliseconds, so the default 30 gives 30000. The value is read per
            ' request, so SetTimeoutSeconds affects only requests created after the call.
            cw.Timeout = 1000 * GetTimeoutSeconds()
            cw.ReadWriteTimeout = 1000 * GetTimeoutSeconds()
            Return CType(cw, WebRequest)
        End Function


    End Class

    Public NotInheritable Class WordSegmenter
        ''' <summary>
        ''' The default of 1 is always replaced by the constructor.
        ''' </summary>
        Private Mode As Integer = 1
        Private Segmenter As SharpICTCLAS.WordSegment
        Sub New(ByVal dictPath As String)
            ' Without a mode argument the segmenter uses mode 1.
            Me.New(dictPath, 1)

        End Sub
        ''' <summary>
        ''' The dictionary is loaded once here, so a bad path fails at construction rather than
        ''' on the first Segment call.
        ''' </summary>
        Sub New(ByVal dictPath As String, ByVal segmentMode As Integer)
            Mode = segmentMode
            Segmenter = New SharpICTCLAS.WordSegment()
            Segmenter.InitWordSegment(dictPath)
        End Sub
        ''' <summary>
        ''' Each call passes the text together with the mode chosen at construction to the shared
        ''' SharpICTCLAS instance.
        ''' </summary>
        Function Segment(ByVal text As String) As List(Of SharpICTCLAS.WordResult())
            Return Segmenter.Segment(text, Mode)
        End Function
        Private Sub OnSegment(ByVal sender As Object, ByVal e As SharpICTCLAS.SegmentEventArgs)

        End Sub
    End Class

    <Serializable>
    Partial Public NotInheritable Class AcquisitionResult
        Public Records As List(Of Record)
        Public Tags As AcquisitionTags
        Public AcqTime As Date
        Public UploadRule As UpRules
        Public Website As String

        Public CaseName As String = String.Empty
        Public Task As AcquisitionTask
        ''' <summary>
        ''' 错误信息
        ''' </summary>
        ''' <remarks></remarks>
        Public ErrRecords As List(Of Record)
        ''' <summary>
        ''' 结果文件保存的地址
        ''' </summary>
        ''' <remarks></remarks>
        Public FileAdd As String = String.Empty
        ''' <summary>
        ''' Both record lists start empty, and AcqTime holds the construction time until
        ''' ParseResultXml replaces it.
        ''' </summary>
        Sub New(Optional ByVal ownerTask As AcquisitionTask = Nothing)
            Records = New List(Of Record)
            ErrRecords = New List(Of Record)
            AcqTime = Now
            Task = ownerTask
        End Sub

        ''' <summary>
        ''' Returns False only when the root CollectionResult element is absent, after showing an
        ''' error box. Malformed XML throws from LoadXml, and any other required element that is
        ''' missing makes its indexer return Nothing, which throws on InnerText.
        ''' </summary>
        Public Function ParseResultXml(ByVal text As String) As Boolean
            ' The incoming text goes through 公共.ajr with 公共.ajf, and only the returned string is
            ' parsed as XML.
            Dim xml As String = 公共.ajr(text, 公共.ajf)
            Dim doc As New XmlDocument
            doc.LoadXml(xml)
            If doc("CollectionResult") Is Nothing Then
                MessageBox.Show("采集结果xml解析错误。", StringTable.io(-1793912680), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return False
            End If
            CaseName = doc("CollectionResult")("CaseName").InnerText
            ' Website is optional; when it is absent the field keeps its earlier value.
            If (Not doc("CollectionResult")("Website") Is Nothing) Then
                Website = doc("CollectionResult")("Website").InnerText
            End If
            ' Date.Parse and the later CSng and CInt conversions use the current culture.
            AcqTime = Date.Parse(doc("CollectionResult")("AcqTime").InnerText)
            UploadRule = New UpRules(doc("CollectionResult")("UploadRule"))

            ' Each child of Records becomes one Record; field children are found by element name
            ' through the XmlNode indexer, so their order does not matter.
            Dim recordNodes = doc("CollectionResult")("Records").ChildNodes
            For i = 0 To recordNodes.Count - 1
                Dim rd As New Record
                rd.SetPicAddress(recordNodes(i)(StringTable.io(-1793912795)).InnerText)
                rd.SetLitPicAddress(recordNodes(i)(StringTable.io(-1793912778)).InnerText)
                rd.SetTitle(recordNodes(i)(StringTable.io(-1793912830)).InnerText)
                rd.SetPrice(CSng(recordNodes(i)(StringTable.io(-1793912810)).InnerText))
                rd.SetSynopsis(recordNodes(i)(StringTable.io(-1793911830)).InnerText)
                rd.SetLink(recordNodes(i)(StringTable.io(-1793911815)).InnerText)
                ' The text must parse as a Byte from 0 to 255 before it is cast to
                ' AcquisitionErrInfo, so "300" throws an OverflowException.
                rd.SetAcquisitionInfo(CType(CByte(recordNodes(i)(StringTable.io(-1793911860)).InnerText), AcquisitionErrInfo))
                rd.SetNick(recordNodes(i)(StringTable.io(-1793911846)).InnerText)
                rd.SetSendDate(recordNodes(i)(StringTable.io(-1793911891)).InnerText)
                rd.SetPicUrl(recordNodes(i)(StringTable.io(-1793911901)).InnerText)
                rd.SetPicFtpUrl(recordNodes(i)(StringTable.io(-1793911888)).InnerText)
                rd.SetTag(recordNodes(i)("Value").InnerText)
                rd.SetId(recordNodes(i)(StringTable.io(-1793911936)).InnerText)
                rd.SetShopLink(recordNodes(i)(StringTable.io(-1793911911)).InnerText)
                rd.SetShopNick(recordNodes(i)(StringTable.io(-1793911960)).InnerText)
                ' CBool accepts "True", "False" or numeric text, where "0" gives False and other
                ' numbers give True.
                rd.SetOnSale(CBool(recordNodes(i)(StringTable.io(-1793911937)).InnerText))
                ' The rates element is optional; when it is absent, rd.Rates is left as the Record
                ' type initialises it.
                If Not recordNodes(i)(StringTable.io(-1793911988)) Is Nothing Then
                    Dim rateNodes = recordNodes(i)(StringTable.io(-1793911988))
                    rd.Rates = New List(Of Rate)
                    For Each rateNode As XmlNode In rateNodes.ChildNodes
                        Dim rt As New Rate
                        rt.Nick = rateNode(StringTable.io(-1793911846)).InnerText
                        rt.Content = rateNode(StringTable.io(-1793912000)).InnerText
                        rt.Date = rateNode(StringTable.io(-1793911979)).InnerText
                        rt.Reply = rateNode(StringTable.io(-1793912030)).InnerText
                        rt.AppendComment = rateNode(StringTable.io(-1793912015)).InnerText
                        rt.Picture = rateNode(StringTable.io(-1793912057)).InnerText
                        rd.Rates.Add(rt)
                    Next
                End If
                Records.Add(rd)
            Next


            ' Error records use the same field mapping as Records, so a change to one loop must be
            ' copied to the other.
            Dim errNodes = doc("CollectionResult")("ErrRecords").ChildNodes
            For i = 0 To errNodes.Count - 1
                Dim rd As New Record
                rd.SetPicAddress(errNodes(i)(StringTable.io(-1793912795)).InnerText)
                rd.SetLitPicAddress(errNodes(i)(StringTable.io(-1793912778)).InnerText)
                rd.SetTitle(errNodes(i)(StringTable.io(-1793912830)).InnerText)
                rd.SetPrice(CSng(errNodes(i)(StringTable.io(-1793912810)).InnerText))
                rd.SetSynopsis(errNodes(i)(StringTable.io(-1793911830)).InnerText)
                rd.SetLink(errNodes(i)(StringTable.io(-1793911815)).InnerText)
                rd.SetAcquisitionInfo(CType(CByte(errNodes(i)(StringTable.io(-1793911860)).InnerText), AcquisitionErrInfo))
                rd.SetNick(errNodes(i)(StringTable.io(-1793911846)).InnerText)
                rd.SetSendDate(errNodes(i)(StringTable.io(-1793911891)).InnerText)
                rd.SetPicUrl(errNodes(i)(StringTable.io(-1793911901)).InnerText)
                rd.SetPicFtpUrl(errNodes(i)(StringTable.io(-1793911888)).InnerText)
                rd.SetTag(errNodes(i)("Value").InnerText)
                rd.SetId(errNodes(i)(StringTable.io(-1793911936)).InnerText)
                rd.SetShopLink(errNodes(i)(StringTable.io(-1793911911)).InnerText)
                rd.SetShopNick(errNodes(i)(StringTable.io(-1793911960)).InnerText)
                rd.SetOnSale(CBool(errNodes(i)(StringTable.io(-1793911937)).InnerText))
                If Not errNodes(i)(StringTable.io(-1793911988)) Is Nothing Then
                    Dim rateNodes = errNodes(i)(StringTable.io(-1793911988))
                    rd.Rates = New List(Of Rate)
                    For Each rateNode As XmlNode In rateNodes.ChildNodes
                        Dim rt As New Rate
                        rt.Nick = rateNode(StringTable.io(-1793911846)).InnerText
                        rt.Content = rateNode(StringTable.io(-1793912000)).InnerText
                        rt.Date = rateNode(StringTable.io(-1793911979)).InnerText
                        rt.Reply = rateNode(StringTable.io(-1793912030)).InnerText
                        rt.AppendComment = rateNode(StringTable.io(-1793912015)).InnerText
                        rt.Picture = rateNode(StringTable.io(-1793912057)).InnerText
                        rd.Rates.Add(rt)
                    Next
                End If
                ErrRecords.Add(rd)
            Next
            ' Tags is only replaced when the Tags element has children; an empty element leaves
            ' the previous Tags, which is Nothing on a new instance.
            Dim tagsNode = doc("CollectionResult")("Tags")
            If tagsNode.ChildNodes.Count > 0 Then
                Tags = New AcquisitionTags
                With Tags
                    .TagValues = New Dictionary(Of String, TagEntry)
                    .TagTitle = tagsNode("TagLogicType").InnerText
                End With
                For i = 0 To tagsNode.ChildNodes.Count - 1
                    ' Every child is cast to XmlElement, so a comment or text node here throws
                    ' InvalidCastException.
                    Dim tagElement = CType(tagsNode.ChildNodes(i), XmlElement)
                    ' Children without a Value element are skipped, and this includes the
                    ' TagLogicType child read above.
                    If Not tagElement("Value") Is Nothing Then
                        Dim entry As New TagEntry(tagElement("Value").InnerText) With {
                                     .TagCount = CInt(tagElement("TagImgId").InnerText)
                                     }

                        ' Dictionary.Add throws ArgumentException when two tags share the same
                        ' Value text, for example two tags both valued "red".
                        Tags.TagValues.Add(tagElement("Value").InnerText, entry)
                    End If
                Next
            End If
            Return True
        End Function


    End Class

End Module

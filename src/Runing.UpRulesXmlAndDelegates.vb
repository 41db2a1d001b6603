' Turns one upload rule's settings into XML, and declares the mission state enum and callback
' delegate types used across Runing. SaveXmlConfig builds a complete document with a declaration
' and one root element. It asks before overwriting an existing file, ensures a folder under the
' startup path exists, and writes the text through 公共.SaveIniFile. BuildConfigNode builds the same
' root element inside a document the caller supplies, and also adds a child holding the Tags
' pairs. Both methods read the class's field values at call time and emit children in the same
' order, so edits to one list belong in the other as well.
Imports System.IO


Partial Public Module Runing


    Partial Public NotInheritable Class UpRules

#Region "XML定时上传"

        ''' <summary>
        ''' Serializes the current rule to its own XML file. The whole tree is built in memory first
        ''' and nothing touches disk until the overwrite check and folder creation have run. Element
        ''' names and path pieces all come from StringTable.io, so changing an index here changes
        ''' the saved layout that readers of this file expect.
        ''' </summary>
        Public Sub SaveXmlConfig()
            Dim xmlDoc As New Xml.XmlDocument
            Dim fileName As String
            Dim xmlUp As Xml.XmlNode
            ' The declaration is created and appended before the root element because XmlDocument
            ' keeps children in append order, and a declaration is only valid as the first node.
            ' The encoding is set on the declaration object after it is created.
            Dim decl As Xml.XmlDeclaration = xmlDoc.CreateXmlDeclaration(StringTable.io(-1793912243), String.Empty, String.Empty)
            decl.Encoding = StringTable.io(-1793912249)
            xmlDoc.AppendChild(decl)
            ' The root is created detached and attached only after every child has been added. An
            ' XmlDocument accepts a single element child, so it is attached exactly once.
            xmlUp = xmlDoc.CreateNode(Xml.XmlNodeType.Element, StringTable.io(-1793912766), String.Empty)
            Dim xmlElem As Xml.XmlElement = xmlDoc.CreateElement(StringTable.io(-1793911178))
            xmlElem.InnerText = Caption
            xmlUp.AppendChild(xmlElem)

            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910631))
            xmlElem.InnerText = Database
            xmlUp.AppendChild(xmlElem)

            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910680))
            xmlElem.InnerText = SystemType

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910663))
            xmlElem.InnerText = AppKey
            xmlUp.AppendChild(xmlElem)

            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910706))
            xmlElem.InnerText = AppSecret
            xmlUp.AppendChild(xmlElem)

            ' Pid is optional: when it is Nothing the element is left out entirely rather than
            ' written empty, so anything reading this XML must handle its absence.
            If Pid IsNot Nothing Then
                xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910690))
                xmlElem.InnerText = Pid
                xmlUp.AppendChild(xmlElem)
            End If

            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910704))
            xmlElem.InnerText = Me.LitPicName

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910751))
            xmlElem.InnerText = KeyLinkName

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910733))
            xmlElem.InnerText = TagName

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910783))
            xmlElem.InnerText = PicZoomName

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910765))
            xmlElem.InnerText = WaterMarkName

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909761))
            xmlElem.InnerText = LikeNum

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909811))
            ' CInt turns the value into an integer before it becomes InnerText. The element
            ' therefore stores a number rather than the value's own text form; the same applies to
            ' PseBody, PseudoStaticImageLink and UpToFtp below.
            xmlElem.InnerText = CInt(PseTitle)

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909796))
            xmlElem.InnerText = CInt(PseBody)

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909806))
            xmlElem.InnerText = CInt(PseudoStaticImageLink)

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909834))
            xmlElem.InnerText = BodyName

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909883))
            xmlElem.InnerText = Click

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909863))
            xmlElem.InnerText = Source

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909906))
            xmlElem.InnerText = Arcrank

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909892))
            xmlElem.InnerText = MediasDir

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909940))
            xmlElem.InnerText = AddonSavetype

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909928))
            xmlElem.InnerText = Typeid

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909971))
            xmlElem.InnerText = TypeName

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910004))
            xmlElem.InnerText = Typeid2

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793909956))
            xmlElem.InnerText = TypeName2

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910014))
            xmlElem.InnerText = ChannelTypeid

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910034))
            xmlElem.InnerText = ChannelTypeid2

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910021))
            xmlElem.InnerText = AddTable

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910070))
            xmlElem.InnerText = AddTable2

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910054))
            xmlElem.InnerText = CInt(UpToFtp)

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910104))
            xmlElem.InnerText = FtpServer

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910311))
            xmlElem.InnerText = FtpUser

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910088))
            xmlElem.InnerText = FtpPwd

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910131))
            xmlElem.InnerText = FtpPoint

            xmlUp.AppendChild(xmlElem)
            xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910278))
            xmlElem.InnerText = FtpAddress

            xmlUp.AppendChild(xmlElem)

            ' The element is written only for a positive SpecialVersionNum. With a value of 0 or
            ' any negative number it is omitted, so absence and zero look the same to a reader.
            If SpecialVersionNum > 0 Then
                xmlElem = xmlDoc.CreateElement(StringTable.io(-1793910116))
                xmlElem.InnerText = SpecialVersionNum

                xmlUp.AppendChild(xmlElem)
            End If


            ' Attaching the finished root here completes the document, so OuterXml below contains
            ' the declaration followed by the full element tree.
            xmlDoc.AppendChild(xmlUp)

            ' The file name depends only on Caption plus a fixed suffix. Two rules with the same
            ' Caption therefore map to the same file, which is why an existing file triggers the
            ' prompt below.
            fileName = Caption & StringTable.io(-1793912158)

            If File.Exists(StringTable.io(-1793910172) & fileName) Then
                ' Answering No returns before the folder check and the write, so the existing file
                ' is left untouched and nothing is created.
                If MessageBox.Show(StringTable.io(-1793910151) & Caption & StringTable.io(-1793910200), StringTable.io(-1793910251), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' The IIf adds a separator only when StartupPath lacks a trailing one. For example, a
            ' path ending in "App" gets a separator appended before the folder name, while one
            ' already ending in a separator gets an empty string. This avoids a doubled separator
            ' either way.
            If Not Directory.Exists(Application.StartupPath & IIf(Not Application.StartupPath.Substring(Application.StartupPath.Length - 1, 1) = Path. _
                        DirectorySeparatorChar, Path.DirectorySeparatorChar, String.Empty) & StringTable.io(-1793909276)) Then
                Call Directory.CreateDirectory(Application.StartupPath & IIf(Not Application.StartupPath.Substring(Application.StartupPath.Length - 1, 1) = Path. _
                        DirectorySeparatorChar, Path.DirectorySeparatorChar, String.Empty) & StringTable.io(-1793909276))
            End If

            ' Only the write is guarded. Any exception from 公共.SaveIniFile is shown in a message
            ' box and the method then returns normally, so a caller cannot tell success from
            ' failure. Folder creation above is outside the Try and its exceptions propagate.
            Try
                公共.SaveIniFile(xmlDoc.OuterXml, StringTable.io(-1793910172) & fileName, 公共.DefaultEncoding)
            Catch ex As Exception
                MessageBox.Show(ex.Message, StringTable.io(-1793910859), MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try

        End Sub

#Region "导出规则用方法"
        ''' <summary>
        ''' Builds one rule's element inside the given document for export, so several rules can be
        ''' gathered under a single document. The returned node belongs to doc but is not appended
        ''' anywhere; the caller must attach it. Unlike SaveXmlConfig, this method adds no
        ''' declaration, writes no file and shows no prompt.
        ''' </summary>
        Public Function BuildConfigNode(ByVal doc As Xml.XmlDocument) As Xml.XmlNode
            With doc

                ' The result is built directly in the function-name variable, and the function
                ' ends without an explicit Return. Whatever BuildConfigNode holds when End
                ' Function is reached is what the caller receives.
                BuildConfigNode = .CreateNode(Xml.XmlNodeType.Element, StringTable.io(-1793912766), String.Empty)
                Dim xmlElem As Xml.XmlElement = .CreateElement(StringTable.io(-1793911178))
                xmlElem.InnerText = Caption
                BuildConfigNode.AppendChild(xmlElem)

                xmlElem = .CreateElement(StringTable.io(-1793910631))
                xmlElem.InnerText = Database
                BuildConfigNode.AppendChild(xmlElem)

                xmlElem = .CreateElement(StringTable.io(-1793910680))
                xmlElem.InnerText = SystemType

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910663))
                xmlElem.InnerText = AppKey
                BuildConfigNode.AppendChild(xmlElem)

                xmlElem = .CreateElement(StringTable.io(-1793910706))
                xmlElem.InnerText = AppSecret
                BuildConfigNode.AppendChild(xmlElem)

                ' Same rule as in SaveXmlConfig: with Pid Nothing the element is skipped, keeping
                ' the two outputs consistent.
                If Pid IsNot Nothing Then
                    xmlElem = .CreateElement(StringTable.io(-1793910690))
                    xmlElem.InnerText = Pid
                    BuildConfigNode.AppendChild(xmlElem)
                End If

                xmlElem = .CreateElement(StringTable.io(-1793910704))
                xmlElem.InnerText = LitPicName

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910751))
                xmlElem.InnerText = KeyLinkName

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910733))
                xmlElem.InnerText = TagName

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910783))
                xmlElem.InnerText = PicZoomName

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910765))
                xmlElem.InnerText = WaterMarkName

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909761))
                xmlElem.InnerText = LikeNum

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909811))
                xmlElem.InnerText = CInt(PseTitle)

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909796))
                xmlElem.InnerText = CInt(PseBody)

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909806))
                xmlElem.InnerText = CInt(PseudoStaticImageLink)

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909834))
                xmlElem.InnerText = BodyName

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909883))
                xmlElem.InnerText = Click

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909863))
                xmlElem.InnerText = Source

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909906))
                xmlElem.InnerText = Arcrank

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909892))
                xmlElem.InnerText = MediasDir

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909940))
                xmlElem.InnerText = AddonSavetype

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909928))
                xmlElem.InnerText = Typeid

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909971))
                xmlElem.InnerText = TypeName

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910004))
                xmlElem.InnerText = Typeid2

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793909956))
                xmlElem.InnerText = TypeName2

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910014))
                xmlElem.InnerText = ChannelTypeid

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910034))
                xmlElem.InnerText = ChannelTypeid2

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910021))
                xmlElem.InnerText = AddTable

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910070))
                xmlElem.InnerText = AddTable2

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910054))
                xmlElem.InnerText = CInt(UpToFtp)

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910104))
                xmlElem.InnerText = FtpServer

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910311))
                xmlElem.InnerText = FtpUser

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910088))
                xmlElem.InnerText = FtpPwd

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910131))
                xmlElem.InnerText = FtpPoint

                BuildConfigNode.AppendChild(xmlElem)
                xmlElem = .CreateElement(StringTable.io(-1793910278))
                xmlElem.InnerText = FtpAddress

                BuildConfigNode.AppendChild(xmlElem)

                ' Mirrors the save path: a non-positive SpecialVersionNum leaves no element.
                If SpecialVersionNum > 0 Then
                    xmlElem = .CreateElement(StringTable.io(-1793910116))
                    xmlElem.InnerText = SpecialVersionNum

                    BuildConfigNode.AppendChild(xmlElem)
                End If


                ' The Tags container element is written only when Tags exists and has at least one
                ' entry. Both Nothing and an empty collection produce no container, rather than an
                ' empty one.
                If Tags IsNot Nothing AndAlso Tags.Count > 0 Then
                    xmlElem = .CreateElement(StringTable.io(-1793914864))
                    For Each kvp As KeyValuePair(Of String, String) In Tags
                        ' Each key is used directly as an element name. XmlDocument.CreateElement
                        ' throws an XmlException for names that are not valid XML names, such as
                        ' those containing spaces or starting with a digit, and that exception
                        ' escapes this function. Children appear in the order Tags enumerates its
                        ' pairs.
                        Dim xmlElembase As Xml.XmlElement = .CreateElement(kvp.Key)
                        xmlElembase.InnerText = kvp.Value

                        xmlElem.AppendChild(xmlElembase)
                    Next

                    BuildConfigNode.AppendChild(xmlElem)
                End If
            End With
        End Function

#End Region

#End Region

    End Class

#Region "Runing 委托"

    ''' <summary>
    ''' Stored as Byte, the members take the values 0 through 9 in declaration order. Any persisted
    ''' or compared numeric value therefore changes meaning if members are reordered or inserted
    ''' before the end.
    ''' </summary>
    Public Enum MissionState As Byte
        就绪
        采集中
        排队中
        定时执行
        忽略
        排错中
        错误
        任务暂停
        已结束
        未开始
    End Enum


    ''' <summary>
    ''' Receives a flag named 自动结束 together with the AcquisitionTask it concerns.
    ''' </summary>
    Public Delegate Sub MissionChangedHandler(ByVal 自动结束 As Boolean, ByVal Mission As AcquisitionTask)
    Public Delegate Sub FlagHandler(ByVal RunOver As Boolean)
    ''' <summary>
    ''' Passes four DataTables in one call, so a handler receives all of them together rather than
    ''' through four separate notifications.
    ''' </summary>
    Public Delegate Sub FourTablesHandler(ByVal newstuff As DataTable, ByVal visted As DataTable, ByVal failed As DataTable, ByVal tpl As DataTable)
    ''' <summary>
    ''' The category data is nested four dictionary levels deep, each keyed by String, with the
    ''' innermost level mapping String to String. The Sort flag travels alongside it.
    ''' </summary>
    Public Delegate Sub CategoriesUpdate(ByVal 种类 As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))), ByVal Sort As Boolean)
    ''' <summary>
    ''' Carries a three-level String-keyed nesting, one level shallower than CategoriesUpdate, plus
    ''' a Focus flag.
    ''' </summary>
    Public Delegate Sub AitaobaoCategoriesUpdate(ByVal 标签 As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String))), ByVal Focus As Boolean)
    Public Delegate Sub TablePairHandler(ByVal outcomes As DataTable, ByVal totlepage As DataTable)
    ''' <summary>
    ''' Passes a DataTable together with a 公共.Website and a domain name string.
    ''' </summary>
    Public Delegate Sub CategoryLoadHandler(ByVal paiChu As DataTable, ByVal web As 公共.Website, ByVal DomainName As String)
    Public Delegate Sub ActionHandler()
    ''' <summary>
    ''' Reports two integers named as a maximum and a current value, along with a sort label, a Byte
    ''' step number and a queue string.
    ''' </summary>
    Public Delegate Sub RecordHandler(ByVal max_ As Integer, ByVal value_ As Integer, ByVal sort_ As String, ByVal workstep As Byte, ByVal queue As String)
    ''' <summary>
    ''' This is the only delegate here that returns a value: the handler gives back an Integer for
    ''' the task string and step it was given.
    ''' </summary>
    Public Delegate Function ProgressCallback(ByVal Task As String, ByVal workstep As Integer) As Integer
    Public Delegate Sub LogCallback(ByVal Text_ As String)
    ''' <summary>
    ''' The three ChangeState delegates differ only in shape: one task, a list of tasks, or a
    ''' dictionary of tasks keyed by String.
    ''' </summary>
    Public Delegate Sub ChangeStateTaskHandler(ByVal Mission As AcquisitionTask)
    Public Delegate Sub ChangeStateListHandler(ByVal Mission As List(Of AcquisitionTask))
    '更新任务列表
    Public Delegate Sub ChangeStateDictHandler(ByVal Mission As Dictionary(Of String, AcquisitionTask))

    ''' <summary>
    ''' Passes two flags, a message, and a Current/Total pair of integers in one call.
    ''' </summary>
    Public Delegate Sub SettingsHandler(ByVal IsCheck As Boolean, ByVal Message As String, ByVal IsOK As Boolean, ByVal Current As Integer, ByVal Total As Integer)



#End Region


End Module

Partial Module Runing

    ''' <summary>Characters removed from collected text, one per character of this file.</summary>
    Public Const WithOutCharsPath As String = "\Conf\WithOutChars.txt"
    ''' <summary>Joins the addresses handed to a site's image helper in one request.</summary>
    Public Const SplitFlag As String = "|"
    ''' <summary>Ticking rows while editing refreshes the edit panel with the ticked tasks.</summary>
    Public Const ForceEditMessage As Boolean = True

    ''' <summary>Attaches Runing's handlers to the main form and the collector panel.</summary>
    Private Sub LoadEvent()
        任务列表DataGridView = _collector.GetPageGrid()
        ' LoadEvent fetches the grid first because the grid handlers below attach to it. Every
        ' AddHandler adds a new subscription, so calling LoadEvent a second time would attach each
        ' handler twice and run every action twice per event. The start button and its menu item
        ' share OnStartClick, so both take the same path.
        AddHandler 开始采集Button.Click, AddressOf OnStartClick
        AddHandler Mform.开始采集ToolStripMenuItem.Click, AddressOf OnStartClick
        AddHandler _collector.GetRefreshButton().Click, AddressOf AddMission
        AddHandler _collector.GetExitMenuItem().Click, AddressOf DeleteSelectedMissions
        AddHandler _collector.GetConfigTree().AfterSelect, AddressOf TreeNodeSelected
        ' On .NET a header click arrives here as a CellClick with RowIndex -1. The Mono lambda
        ' below rebuilds the header event's column and row into the same argument type, so
        ' OnHeaderCellClick serves both runtimes.
        AddHandler 任务列表DataGridView.CellClick, AddressOf OnHeaderCellClick
        ' Mono raises ColumnHeaderMouseClick, not CellClick, for a click on a column header.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then AddHandler 任务列表DataGridView.ColumnHeaderMouseClick, Sub(s, e) OnHeaderCellClick(s, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        ' CellContentClick fires only when the content of a cell, such as a button, link or check
        ' box, is clicked. A click on the cell's empty area goes only to CellClick.
        AddHandler 任务列表DataGridView.CellContentClick, AddressOf OnCellContentClick
        AddHandler _collector.GetStartButton().Click, AddressOf OnStartClick2
        AddHandler _collector.采集网站ComboBox.SelectedIndexChanged, AddressOf OnSiteChanged
        AddHandler _collector.GetStopButton().Click, AddressOf ShowAddWebDialog
        AddHandler _collector.GetBrowseButton().Click, AddressOf OnDeleteCategoryClick
        AddHandler _collector.GetChapterTree().AfterSelect, AddressOf OnCategoryNodeSelected
        AddHandler _collector.GetRecollectButton().Click, AddressOf RefreshCategoryTree
        AddHandler _collector.GetLogListBox().SelectedIndexChanged, AddressOf OnLogSelectionChanged
        AddHandler _collector.GetErrorLogMenuItem().Click, AddressOf OnLogDeleteClick
        AddHandler _collector.GetLogMenuItem().Click, AddressOf OnLogClearClick
        ' SaveLogSession runs every time MissionChange is raised, after the handlers that were
        ' attached before it.
        AddHandler MissionChange, AddressOf SaveLogSession
    End Sub

    ''' <summary>
    ''' Puts cell in the row's state-icon column. Mono's cell collection inserts where .NET
    ''' replaces, so the old cell pushed one place on is taken out.
    ''' </summary>
    Private Sub SetCardCell(ByVal row As DataGridViewRow, ByVal cell As DataGridViewCell)
        ' The index is taken from the column object, so the cell lands in the state-icon column
        ' even if columns are reordered.
        Dim i As Integer = _collector.GetCardColumn().Index
        row.Cells(i) = cell
        ' On .NET the count already equals ColumnCount, so nothing is removed. On Mono, with the
        ' icon column at index 3, the grid grows by one cell and the displaced old cell at index 4
        ' is dropped. The row must belong to a grid, since row.DataGridView is read here.
        If row.Cells.Count > row.DataGridView.ColumnCount Then row.Cells.RemoveAt(i + 1)
    End Sub

    ''' <summary>The log callbacks: each line goes to the task log (through Form1.添加任务).</summary>
    Private Sub ReportLine(ByVal Text_ As String)
        ' Nothing comes back from this call, so a caller that must rewrite the same line later
        ' uses ReportLineAt instead.
        Form1.添加任务(Text_)
    End Sub

    ''' <summary>Writes the line at index workstep of the task log (a new line when -1) and returns its index.</summary>
    Private Function ReportLineAt(ByVal Task As String, ByVal workstep As Integer) As Integer
        ' The status bar is set before the log is written, so it shows the latest text whether the
        ' line is appended or overwritten.
        Mform.StateText.Text = Task
        ' Passing the returned index back in as workstep rewrites that same line. Passing -1
        ' appends a new one.
        Return ReportTask(Task, workstep)
    End Function

    ''' <summary>
    ''' JSON text as Hashtable (objects), ArrayList (arrays), String, numbers, Boolean and Nothing.
    ''' </summary>
    Public Class JsonParser
        ''' <summary>
        ''' Only the raw text is kept. Every Deserialize call, and each wrapper that calls it,
        ''' parses the text again from scratch.
        ''' </summary>
        Private ReadOnly _text As String

        Public Sub New(ByVal text As String)
            _text = text
        End Sub

        ''' <summary>The parsed value; Nothing for an empty text. Malformed JSON throws.</summary>
        Public Function Deserialize() As Object
            ' Whitespace-only text also gives Nothing. So does the JSON literal null, so callers
            ' cannot tell the two apart.
            If _text Is Nothing OrElse _text.Trim.Length = 0 Then Return Nothing
            ' MaxJsonLength is raised to Integer.MaxValue because the serializer's default length
            ' limit would reject large responses.
            Return ToCollections(New Web.Script.Serialization.JavaScriptSerializer With {.MaxJsonLength = Integer.MaxValue}.DeserializeObject(_text))
        End Function

        ''' <summary>
        ''' Walks the serializer's output recursively. For example, {"a":[1,{"b":2}]} becomes a
        ''' Hashtable whose key a holds an ArrayList of 1 and a Hashtable with b mapped to 2.
        ''' </summary>
        Private Shared Function ToCollections(ByVal value As Object) As Object
            If TypeOf value Is IDictionary(Of String, Object) Then
                ' A Hashtable does not keep the key order of the JSON object, so enumerating the
                ' result can list keys in a different order.
                Dim table As New Hashtable
                For Each pair In DirectCast(value, IDictionary(Of String, Object))
                    table(pair.Key) = ToCollections(pair.Value)
                Next
                Return table
            ElseIf TypeOf value Is Object() Then
                ' ConvertAll sends each element back through ToCollections, so arrays nested
                ' inside arrays are converted too.
                Return New ArrayList(Array.ConvertAll(DirectCast(value, Object()), AddressOf ToCollections))
            End If
            ' Strings, numbers, Booleans and Nothing need no conversion and are returned
            ' unchanged.
            Return value
        End Function

        ''' <summary>The root object; Nothing when the root is no object.</summary>
        Public Function DeserializeObject() As Hashtable
            ' An array root, a scalar root and empty text all give Nothing here. Malformed text
            ' still throws from Deserialize.
            Return TryCast(Deserialize(), Hashtable)
        End Function

        ''' <summary>
        ''' Parse is identical to Deserialize.
        ''' </summary>
        Public Function Parse() As Object
            Return Deserialize()
        End Function

        ''' <summary>The root array; Nothing when the root is no array.</summary>
        Public Function DeserializeArray() As ArrayList
            Return TryCast(Deserialize(), ArrayList)
        End Function
    End Class

    ''' <summary>
    ''' ResponseParser only forwards its text to JsonParser and adds no behaviour.
    ''' </summary>
    Public Class ResponseParser
        Inherits JsonParser

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub
    End Class

    ''' <summary>
    ''' MySql is the only member, and its value 0 is also what an unset DatabaseType field holds.
    ''' </summary>
    Public Enum DatabaseType
        MySql = 0
    End Enum

    Public Enum WaterMarkStyle
        文字 = 0
        图片 = 1
    End Enum

    ''' <summary>
    ''' Values follow declaration order: 左上 0, 右上 1, 左下 2, 右下 3, 居中 4.
    ''' </summary>
    Public Enum WaterMarkPosition
        左上 = 0
        右上
        左下
        右下
        居中
    End Enum

    Partial Public Class ApplicationData

        Partial Public NotInheritable Class DataBaseConfig
            ''' <summary>
            ''' Each setting is a pair of overloads with one name: the parameterless Function reads
            ''' the field and the one-argument Sub writes it.
            ''' </summary>
            Public Function Caption() As String
                Return _name
            End Function
            Public Sub Caption(ByVal value As String)
                _name = value
            End Sub
            Public Function DbType() As DatabaseType
                Return _type
            End Function
            Public Sub DbType(ByVal value As DatabaseType)
                _type = value
            End Sub
            Public Function Server() As String
                Return _host
            End Function
            Public Sub Server(ByVal value As String)
                _host = value
            End Sub
            ''' <summary>The database's character set, GB2312 unless data.xml names one.</summary>
            Public Function CodeName() As String
                Return _codeName
            End Function
            Public Sub CodeName(ByVal value As String)
                _codeName = value
            End Sub
            Public Function UserName() As String
                Return _account
            End Function
            Public Sub UserName(ByVal value As String)
                _account = value
            End Sub
            Public Function Password() As String
                Return _password
            End Function
            Public Sub Password(ByVal value As String)
                _password = value
            End Sub
            Public Function DataBase() As String
                Return _dataBase
            End Function
            Public Sub DataBase(ByVal value As String)
                _dataBase = value
            End Sub
            ''' <summary>The CMS's table prefix, e.g. "dede_".</summary>
            Public Function TableName() As String
                Return _tableName
            End Function
            Public Sub TableName(ByVal value As String)
                _tableName = value
            End Sub
            ''' <summary>
            ''' TablePrefix, afo and detail_cat all return TableName, so setting TableName changes
            ''' all three.
            ''' </summary>
            Public Function TablePrefix() As String
                Return TableName()
            End Function
            Public Function afo() As String
                Return TableName()
            End Function
            Public Function detail_cat() As String
                Return TableName()
            End Function
            ''' <summary>
            ''' The connection string is stored exactly as given. These accessors do not assemble it
            ''' from Server, UserName, Password or DataBase.
            ''' </summary>
            Public Function ConnectionString() As String
                Return _connectionString
            End Function
            Public Sub ConnectionString(ByVal value As String)
                _connectionString = value
            End Sub
            Public Function AppKey() As String
                Return _appKey
            End Function
            Public Sub AppKey(ByVal value As String)
                _appKey = value
            End Sub
            Public Function AppSecret() As String
                Return _appSecret
            End Function
            Public Sub AppSecret(ByVal value As String)
                _appSecret = value
            End Sub
            Public Function Pid() As String
                Return _pid
            End Function
            Public Sub Pid(ByVal value As String)
                _pid = value
            End Sub
            Public Function IsTDJPid() As String
                Return _isTDJPid
            End Function
            Public Sub IsTDJPid(ByVal value As String)
                _isTDJPid = value
            End Sub
            Public Function AddSql() As String
                Return _addSql
            End Function
            Public Sub AddSql(ByVal value As String)
                _addSql = value
            End Sub
        End Class

        Partial Public NotInheritable Class BodyCodeEntry
            ''' <summary>
            ''' Caption reads and writes the _key field.
            ''' </summary>
            Public Function Caption() As String
                Return _key
            End Function
            Public Sub Caption(ByVal value As String)
                _key = value
            End Sub
            ''' <summary>The article body template; the publishers fill its markers.</summary>
            Public Function PattenText() As String
                Return _pattenText
            End Function
            Public Sub PattenText(ByVal value As String)
                _pattenText = value
            End Sub
            ''' <summary>
            ''' CodeText, GetTemplate and PhpCMS_get_FieldCode all return the same template as
            ''' PattenText.
            ''' </summary>
            Public Function CodeText() As String
                Return PattenText()
            End Function
            Public Function GetTemplate() As String
                Return PattenText()
            End Function
            Public Function PhpCMS_get_FieldCode() As String
                Return PattenText()
            End Function
        End Class

        Partial Public NotInheritable Class RandomNameSource
            ''' <summary>
            ''' A single shared Random is seeded once, so calls made in quick succession still get
            ''' different values. The lock is needed because Random is not safe to use from several
            ''' threads at once.
            ''' </summary>
            Private Shared ReadOnly _random As New Random

            ''' <summary>A made-up author name: one primary item followed by one secondary item.</summary>
            Public Function RndRiverName() As String
                SyncLock _random
                    ' Next(Count) yields 0 to Count-1. If either list is empty, Next returns 0 and
                    ' indexing item 0 throws. Both items are trimmed and joined with no separator,
                    ' so " A" and "B " give "AB".
                    Return _primaryItems(_random.Next(_primaryItems.Count)).Trim & _secondaryItems(_random.Next(_secondaryItems.Count)).Trim
                End SyncLock
            End Function
        End Class

        Partial Public NotInheritable Class SynonymConfig
            ''' <summary>
            ''' This Random is separate from RandomNameSource's, and the lock below likewise guards
            ''' it against concurrent use.
            ''' </summary>
            Private Shared ReadOnly _random As New Random

            ''' <summary>Another word of the same synonym group, or the word itself when it has none.</summary>
            Public Function GetSynonym() As String
                ' Empty entries and the word itself are excluded. For Synonyms {"big", "large",
                ' "", "huge"} with Word "big", the candidates are "large" and "huge".
                Dim others = Synonyms.FindAll(Function(s) s.Length > 0 AndAlso s <> Word)
                If others.Count = 0 Then Return Word
                SyncLock _random
                    Return others(_random.Next(others.Count))
                End SyncLock
            End Function
            ''' <summary>
            ''' GetRandomCX is the same as GetSynonym.
            ''' </summary>
            Public Function GetRandomCX() As String
                Return GetSynonym()
            End Function
        End Class

        Partial Public NotInheritable Class WaterMarkConfig
            Private _markImgPath As String
            ''' <summary>
            ''' MarkType is a raw Byte, and these accessors do not limit it to the values of
            ''' WaterMarkStyle.
            ''' </summary>
            Private _markType As Byte
            Public Function Caption() As String
                Return _caption
            End Function
            Public Sub Caption(ByVal value As String)
                _caption = value
            End Sub
            Public Function MarkImgPath() As String
                Return _markImgPath
            End Function
            Public Sub MarkImgPath(ByVal value As String)
                _markImgPath = value
            End Sub
            ''' <summary>
            ''' IconPath returns the same path as MarkImgPath.
            ''' </summary>
            Public Function IconPath() As String
                Return MarkImgPath()
            End Function
            Public Function MarkImgAplace() As WaterMarkPosition
                Return _position
            End Function
            Public Sub MarkImgAplace(ByVal value As WaterMarkPosition)
                _position = value
            End Sub
            Public Function Offset() As Point
                Return _offset
            End Function
            Public Sub Offset(ByVal value As Point)
                _offset = value
            End Sub
            Public Function MarkType() As Byte
                Return _markType
            End Function
            Public Sub MarkType(ByVal value As Byte)
                _markType = value
            End Sub
        End Class

        Partial Public NotInheritable Class ThumbnailCase
            Public Function Caption() As String
                Return _key
            End Function
            Public Sub Caption(ByVal value As String)
                _key = value
            End Sub
            ''' <summary>Width (X) and height (Y) of the scaled picture; 0 leaves that side free.</summary>
            Public Function Ration() As Point
                ' Ration reads _size; GetSize, GetScreenInfo, ScalingRule and ThumbSize below all
                ' return this same value.
                Return _size
            End Function
            Public Sub Ration(ByVal value As Point)
                _size = value
            End Sub
            Public Function GetSize() As Point
                Return Ration()
            End Function
            Public Function GetScreenInfo() As Point
                Return Ration()
            End Function
            Public Function ScalingRule() As Point
                Return Ration()
            End Function
            Public Function ThumbSize() As Point
                Return Ration()
            End Function
        End Class
    End Class

    Partial Public NotInheritable Class LogWriter
        ''' <summary>Records one step of one record of a task run.</summary>
        Public Sub State(ByVal Num As Integer, ByVal id As Integer, ByVal tstep As String, ByVal state As Byte, ByVal msg As String)
            ' msg is not stored. Num becomes Number, id becomes Offset, state becomes Status, Kind
            ' is always 0 and tstep becomes Label. For example, State(2, 7, "upload", 1, "x") adds
            ' an entry with Number 2, Offset 7, Status 1 and Label "upload".
            Entries.Add(New ScanEntry(Num, id, state, 0, tstep))
            ' Names holds each distinct step name once, in the order first seen.
            If Not Names.Contains(tstep) Then Names.Add(tstep)
        End Sub
        Public Function TotalTask() As Integer
            ' TotalTask counts entries, not distinct steps. Three calls with the same step give 3,
            ' while Names holds one name.
            Return Entries.Count
        End Function
    End Class

    Partial Public Class AcquisitionResult

        Partial Public Class AcquisitionTags
            ''' <summary>Counts one more occurrence of a tag, with the weight given.</summary>
            Public Sub Add(ByVal tag As String, ByVal weight As Integer)
                ' The dictionary is created on first use, so Add works on a fresh AcquisitionTags.
                If TagValues Is Nothing Then TagValues = New Dictionary(Of String, TagEntry)
                ' The weight is applied only when a tag is first seen, and weights passed later
                ' are ignored. TagCount is then incremented on every call, the first one included.
                If Not TagValues.ContainsKey(tag) Then TagValues.Add(tag, New TagEntry(tag) With {.TagWeight = weight})
                TagValues(tag).TagCount += 1
            End Sub
            ''' <summary>Files the article id under each tag of the comma-separated list.</summary>
            Public Sub AddTag(ByVal tags As String, ByVal articleId As Integer)
                ' Nothing is ignored. An empty string splits into a single empty piece, which the
                ' loop skips.
                If tags Is Nothing Then Exit Sub
                ' "a, b,,a" splits into "a", " b", "" and "a". Tag a is counted twice and b once,
                ' and the article id is added to a's list twice.
                For Each tag As String In tags.Split(","c)
                    If tag.Trim.Length = 0 Then Continue For
                    Add(tag.Trim, 1)
                    TagValues(tag.Trim).ArticleIds().Add(articleId)
                Next
            End Sub
        End Class

        Partial Public Class TagEntry
            ''' <summary>The ids of the articles that carry this tag.</summary>
            Public Function ArticleIds() As List(Of Integer)
                ' The list itself is returned, not a copy, so AddTag's Add call changes the
                ' entry's ids directly.
                Return _tagIds
            End Function
            Public Sub ArticleIds(ByVal value As List(Of Integer))
                _tagIds = value
            End Sub
            ''' <summary>
            ''' Ids and RecordIds both return the same list as ArticleIds.
            ''' </summary>
            Public Function Ids() As List(Of Integer)
                Return ArticleIds()
            End Function
            Public Function RecordIds() As List(Of Integer)
                Return ArticleIds()
            End Function
        End Class
    End Class
End Module

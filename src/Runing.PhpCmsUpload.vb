Imports System.IO
Imports System.Text
Imports System.Collections.Generic
Imports 公共
Imports System.Math


Partial Public Module Runing

#Region "PhpCms内容上传函数"
    '上传采集结果到网站，传入参数为采集结果
    Public Sub PhpCMS_UpLoadData(ByVal AcqR As AcquisitionResult)
        ' i marks the stage reached and is updated as the method advances. The Catch reports it
        ' with the exception message, so its last value shows which step failed. LineCount counts
        ' every record visited, error records included, and CountSum is the total. Their ratio
        ' drives the progress line.
        Dim i, progressLine, LineCount, CountSum As Integer
        Dim tablePage As DataTable
        Dim ws As Website
        Dim categoryid As String
        Dim articleid As Integer
        Dim hasTags As Boolean
        Dim is_success As Boolean
        Dim MysqlField As String
        Dim articleList As List(Of ImportRow)
        Dim mm As AcquisitionResult.Record
        Dim content, DefaultBody As String
        Dim list2 As List(Of String)
        Dim list As List(Of String)
        Dim ri As Integer
        Dim keyData As KeyValuePair(Of String, AcquisitionResult.TagEntry)
        Dim ex As Exception
        Dim content2 As String
        ' With no records the method returns before touching the web interface, and nothing is
        ' logged.
        If AcqR.Records.Count = 0 Then
            Return
        End If
        i = 0
        Try
            ' When the task carries no web interface, a new Website is built from the upload
            ' rule's database. In either case it must be logged in, or the method logs the task
            ' line and returns without uploading.
            ws = AcqR.Task.WebInterface
            If ws Is Nothing Then
                ws = New Website(AcqR.UploadRule.Database, String.Empty, Nothing)
            End If
            If Not ws.Logined Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793902778))
                Return
            End If
            i = 1
            progressLine = -1
            ' Invoke runs the delegate on the UI thread and returns its result. That result
            ' replaces the starting -1 and is passed to every later progress call.
            progressLine = Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793904268), progressLine)
            ' The same categoryid variable is passed to Getcat, Addarticle and Addtags.
            categoryid = String.Empty
            Dim cinfo As ApplicationData.DataBaseConfig = ws.GetCategoryinfo
            Dim caturl As String = StringTable.GetString(-1793902813) & cinfo.detail_cat() & StringTable.GetString(-1793862234)
            tablePage = ws.Getcat(caturl, categoryid, False)

            i = 2
            ' A missing or empty query result ends the upload with the same log line as a failed
            ' login.
            If tablePage Is Nothing OrElse tablePage.Rows.Count = 0 Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793902778))
                Return
            End If
            ' When the value read is DBNull, numbering starts at 0, so the first new record gets
            ' id 1. Otherwise ids continue from the value read: a stored value of 120 gives the
            ' records 121, 122 and so on.
            If IsDBNull(tablePage.Rows(0)(StringTable.GetString(-1793904285))) Then
                articleid = 0
            Else
                articleid = CType(tablePage.Rows(0)(StringTable.GetString(-1793904285)), Integer)
            End If
            ' The table is disposed once the starting id is read, before any records are
            ' processed.
            tablePage.Dispose()

            i = 3
            Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793902868), progressLine)
            ' hasTags is decided once. It controls both the per-record AddTag call and the tag
            ' statements built after a successful upload.
            hasTags = AcqR.UploadRule.TagName.Length > 0
            articleList = New List(Of ImportRow)
            CountSum = AcqR.Records.Count
            For Each mm In AcqR.Records

                i = 4

                LineCount += 1
                ' Records already in ErrRecords are skipped before articleid is incremented, so
                ' they take no id. They still count in LineCount, which lets the progress ratio
                ' reach 1 at the end.
                If AcqR.ErrRecords.Contains(mm) Then
                    Continue For
                End If
                articleid += 1

                ' MysqlField combines the category table, the rule's Typeid and the record's id.
                ' It goes into the first main row and into the rates summary row.
                MysqlField = ws.Category_Table & StringTable.GetString(-1793862214) & AcqR.UploadRule.Typeid & StringTable.GetString(-1793862293) & articleid

                Dim thattr_value As String = String.Empty
                If Not mm.GetSynopsis() Is Nothing Then
                    ' The same chain of nine replacements is applied to the synopsis, the title
                    ' and the body template. Each Replace works on the output of the one before,
                    ' so their order affects the result. A Nothing synopsis becomes an empty
                    ' string.
                    thattr_value = mm.GetSynopsis().Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362))
                Else
                    thattr_value = String.Empty
                End If

                Dim thvalue As String = mm.GetTitle().Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362))

                i = 5
                If AcqR.Task.GetUploadRules().PseudoStaticImageLink Then
                    ' In pseudo-static mode the picture URL is UTF-8 encoded, converted to Base64
                    ' and appended to a fixed prefix. Otherwise the URL is used unchanged. content
                    ' is the fallback picture value for both DefaultBody and the first row.
                    content = StringTable.GetString(-1793904408) & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(mm.GetPicUrl()))
                Else
                    content = mm.GetPicUrl()
                End If

                ' The rule's body template gets its picture placeholder filled, with the FTP URL
                ' when a picture location is set and content otherwise. Its synopsis placeholder
                ' is filled next, and then the nine replacements run over the whole text, inserted
                ' values included. The SqlText of the description HTML is appended only after
                ' that, so it is not passed through those replacements.
                DefaultBody = AppInfo.BodyCodes(AcqR.UploadRule.BodyName).PhpCMS_get_FieldCode().Replace(StringTable.GetString(-1793903837), IIf(AcqR.Task.GetPicLocation().Length > 0, mm.GetPicFtpUrl(), content)).Replace(StringTable.GetString(-1793903822), thattr_value).Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362)) & SqlText(mm.GetDescHtml())
                list2 = New List(Of String)
                list = New List(Of String)
                i = 6
                ' IIf evaluates every argument, so the Substring call on the FTP URL below runs
                ' even when there is no small-picture address. An empty string keeps that call
                ' working, because LastIndexOf gives -1 and Substring(0, 0) gives an empty prefix.
                If mm.GetPicFtpUrl() Is Nothing Then
                    mm.SetPicFtpUrl(String.Empty)
                End If
                ' The picture value keeps the FTP URL up to and including the last separator, then
                ' adds the file name of the small-picture address. The tag is left empty when
                ' TagName equals a fixed value or the tag is longer than 40 characters.
                list2.Add(StringTable.GetString(-1793893539) & cinfo.detail_cat() & StringTable.GetString(-1793862274) & articleid & StringTable.GetString(-1793891016) & AcqR.UploadRule.Typeid & StringTable.GetString(-1793863838) & thvalue & StringTable.GetString(-1793902087) & SqlText(IIf(mm.GetLitPicAddress().Length > 0, mm.GetPicFtpUrl().Substring(0, mm.GetPicFtpUrl().LastIndexOf(StringTable.GetString(-1793896471)) + 1) & Path.GetFileName(mm.GetLitPicAddress()), IIf(mm.GetPicAddress().Length > 0, mm.GetPicFtpUrl(), content))) & StringTable.GetString(-1793916405) & IIf(AcqR.UploadRule.TagName = StringTable.GetString(-1793914838) OrElse mm.GetTag().Length > 40, String.Empty, SqlText(mm.GetTag())) & StringTable.GetString(-1793916405) & thvalue & StringTable.GetString(-1793862440) & MysqlField & StringTable.GetString(-1793862484) & SqlText(mm.GetNick()) & StringTable.GetString(-1793865204) & SqlText(mm.GetSendDate()) & StringTable.GetString(-1793865195) & SqlText(mm.GetSendDate()) & StringTable.GetString(-1793901555))
                list.Add(StringTable.GetString(-1793902113) & cinfo.detail_cat() & StringTable.GetString(-1793862493) & articleid & StringTable.GetString(-1793890968))

                i = 7
                ' The second row carries DefaultBody, the price and the SqlText of the record's
                ' id. A matching statement keyed on articleid goes into list.
                list2.Add(StringTable.GetString(-1793893539) & cinfo.detail_cat() & StringTable.GetString(-1793862524) & articleid & StringTable.GetString(-1793865062) & DefaultBody & StringTable.GetString(-1793861689) & mm.GetPrice() & StringTable.GetString(-1793916405) & SqlText(mm.GetId()) & StringTable.GetString(-1793893746))
                list.Add(StringTable.GetString(-1793902113) & cinfo.detail_cat() & StringTable.GetString(-1793861701) & articleid)

                i = 8
                ' With Rates set, the code adds one summary row holding Rates.Count, one row per
                ' rate and one closing row. An empty Rates list still produces the summary and
                ' closing rows.
                If Not mm.Rates Is Nothing Then
                    list2.Add(StringTable.GetString(-1793893539) & cinfo.detail_cat() & StringTable.GetString(-1793861736) & AcqR.UploadRule.Typeid & StringTable.GetString(-1793912127) & articleid & StringTable.GetString(-1793861907) & thvalue & StringTable.GetString(-1793916405) & MysqlField & StringTable.GetString(-1793902130) & mm.Rates.Count & StringTable.GetString(-1793861917))
                    i = 9
                    For ri = 0 To mm.Rates.Count - 1
                        i = 10
                        ' DateTime.Parse uses the current culture. The record-based GetRates
                        ' stores Reply through DateTime.ToString, which reads back under the same
                        ' culture. Text it cannot parse throws and ends the whole upload at step
                        ' 10.
                        list2.Add(StringTable.GetString(-1793893539) & cinfo.detail_cat() & StringTable.GetString(-1793861925) & AcqR.UploadRule.Typeid & StringTable.GetString(-1793912127) & articleid & StringTable.GetString(-1793862106) & SqlText(mm.Rates(ri).Nick) & StringTable.GetString(-1793865204) & Format(DateTime.Parse(mm.Rates(ri).Reply), StringTable.GetString(-1793901753)) & StringTable.GetString(-1793862090) & SqlText(mm.Rates(ri).AppendComment) & StringTable.GetString(-1793862138))
                    Next
                    list2.Add(StringTable.GetString(-1793894857) & cinfo.detail_cat() & StringTable.GetString(-1793862123) & cinfo.detail_cat() & StringTable.GetString(-1793861159))

                End If
                i = 11
                ' Both lists are joined with the same separator, giving one ImportRow per accepted
                ' record in Records order.
                articleList.Add(New ImportRow(Join(list2.ToArray(), StringTable.GetString(-1793903238)), Join(list.ToArray(), StringTable.GetString(-1793903238))))
                ' The assigned id is stored back on the record. AddTag groups the ids by tag, and
                ' the tag statements are built from these groups after the upload.
                mm.SetTotalId(articleid)

                If hasTags Then

                    AcqR.Tags.AddTag(mm.GetTag(), articleid)
                End If
                ' The ratio is formatted for display. For example, the 3rd of 12 records gives
                ' 0.25.
                Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793903284) & Format(LineCount / CountSum, StringTable.GetString(-1793903265)), progressLine)
            Next

            i = 12
            Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793903280))
            ' Addarticle receives all rows, the full Records list and categoryid. Tag statements
            ' are built and sent only when it returns True.
            is_success = ws.Addarticle(articleList, AcqR.Records, categoryid)
            If is_success Then

                i = 13
                If hasTags Then

                    Dim itemList As New List(Of String)
                    ' Each tag adds a row with its name and converted text, a row with its
                    ' TagCount, and one row per article id gathered by AddTag.
                    For Each keyData In AcqR.Tags.TagValues
                        i = 14
                        content2 = StringHelper.ConvertText(keyData.Value.TagName)
                        itemList.Add(StringTable.GetString(-1793893539) & cinfo.detail_cat() & StringTable.GetString(-1793861198) & SqlText(keyData.Value.TagName) & StringTable.GetString(-1793916405) & SqlText(content2) & StringTable.GetString(-1793861255) & cinfo.detail_cat() & StringTable.GetString(-1793861322) & SqlText(keyData.Value.TagName) & StringTable.GetString(-1793893746))
                        itemList.Add(StringTable.GetString(-1793894857) & cinfo.detail_cat() & StringTable.GetString(-1793861353) & keyData.Value.TagCount & StringTable.GetString(-1793861435) & SqlText(keyData.Value.TagName) & StringTable.GetString(-1793890968))
                        For i2 As Integer = 0 To keyData.Value.ArticleIds().Count - 1
                            i = 15
                            itemList.Add(StringTable.GetString(-1793893539) & cinfo.detail_cat() & StringTable.GetString(-1793861464) & cinfo.detail_cat() & StringTable.GetString(-1793861322) & SqlText(keyData.Value.TagName) & StringTable.GetString(-1793861506) & keyData.Value.ArticleIds()(i2) & StringTable.GetString(-1793861517))

                        Next

                    Next
                    i = 16
                    Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793902593))
                    ' All tag statements are joined with the same separator and sent in a single
                    ' call.
                    ws.Addtags(Join(itemList.ToArray(), StringTable.GetString(-1793903238)), categoryid)

                End If
            End If
            i = 17
            ' This final log line, which includes ErrRecords.Count, runs whether or not Addarticle
            ' succeeded.
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793902659) & AcqR.ErrRecords.Count & StringTable.GetString(-1793902720))
        Catch ex
            ' The reported value of i shows the last step reached. For example, 10 means the
            ' failure happened inside the rate loop.
            ForwardMessage(StringTable.GetString(-1793908237) & ex.Message & StringTable.GetString(-1793861562) & i)
        End Try
    End Sub
#End Region
End Module

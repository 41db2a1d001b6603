Partial Public Module Runing
#Region "新版上传器"
    ''' <summary>
    ''' Uploads the acquired records in two phases. First it reads a starting id from the site and
    ''' gives each kept record the next consecutive id. For each record it builds a group of
    ''' statements in clida with matching entries in field, and sends all groups to Web.Execute in
    ''' one call. If that call succeeds and the rule names a tag, a second phase looks up the
    ''' existing tags and then sends tag and link statements through ExecuteBatch. Progress and
    ''' outcome go to the main form through Invoke or BeginInvoke.
    ''' </summary>
    Sub Dede_UpLoadData(ByVal AcqR As AcquisitionResult)
        '没有采集数据时
        If AcqR.Records.Count = 0 Then Exit Sub
        ' Stage marker, raised from 0 to 12 as the method proceeds. The catch appends it to the
        ' error text, so a log entry shows which step threw.
        Dim headdi As Integer = 0
        Try
            Dim RetuStr As String = String.Empty
            ' The rule's Database() name keys this config. The same name builds the Website below
            ' when the task carries none.
            Dim ModuleInterface As ApplicationData.DataBaseConfig = AppInfo.DataBases.Item(AcqR.UploadRule.Database())
            Dim Web As 公共.Website = AcqR.Task.WebInterface
            ' A Website already held by the task is reused. Otherwise one is built from the
            ' database name with an empty second argument.
            If Web Is Nothing Then
                Web = New 公共.Website(AcqR.UploadRule.Database(), String.Empty, Nothing)
            End If
            ' When there is no connection, the method logs asynchronously and returns before any
            ' query, so nothing is written.
            If Web.Connected = False Then Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793904145)) : Exit Sub

            Dim sqlstring As String = StringTable.GetString(-1793904166) + ModuleInterface.TablePrefix() + StringTable.GetString(-1793904197)
            ' A Nothing result means the request failed. The check below logs the failure and
            ' leaves before any record is processed.
            Dim RsObj As DataTable = Web.Execute(sqlstring, RetuStr, False)
            If (RsObj Is Nothing) Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793904246))
                Exit Sub
            End If

            ' Takes the named column of the first row as the base id, or 0 when there is no row or
            ' the value is DBNull. Example: a value of 41 gives the first kept record 42 and the
            ' next one 43.
            Dim MaxID As Integer = If(((RsObj.Rows.Count <> 0) AndAlso Not IsDBNull(RsObj.Rows(0).Item(StringTable.GetString(-1793904285)))), CInt(RsObj.Rows(0).Item(StringTable.GetString(-1793904285))), 0)
            RsObj.Dispose()
            Dim progressLine As Integer = -1
            ' Invoke runs synchronously, so the Integer that ReportLineAt returns replaces -1
            ' before the loop starts. Each progress call at 412 passes it back to update the same
            ' log line.
            progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793904268), progressLine))

            Dim sqlTableName As String = ModuleInterface.TablePrefix()
            ' AddTable() names the table that gets the second statement of each record.
            Dim ContentFeildname As String = AcqR.UploadRule.AddTable()


            headdi = 1
            ' This first value is replaced for every record at 343, which uses one day before the
            ' current time.
            Dim mkdate As String = GetMkTime(DateTime.Now) ',建立发布时间
            ' The Integer 0 is stored as the string "0" and is concatenated into the first
            ' statement of every record.
            Dim tcklks As String = 0 'tclick
            Dim keywd As String = String.Empty
            ' A non-empty tag name turns on both the per-record tag collection at 410 and the
            ' whole tag phase after the upload.
            Dim isRealtag As Boolean = AcqR.UploadRule.TagName().Length > 0

            headdi = 2
            Call Randomize()
            ' One generator serves both random ranges, the click range and the LikeNum range.
            Dim GRand As New Random
            Dim AB_Array As New List(Of ImportRow)

            ' The total includes records that will be skipped, so the progress fraction reaches 1
            ' only on the last record.
            Dim al As Integer = AcqR.Records.Count

            ' Counts every record, skipped ones included, for the progress fraction.
            Dim rdkdj As Integer = 0 '已采集数量
            For Each rd As AcquisitionResult.Record In AcqR.Records
                rdkdj += 1
                ' Skipping happens before MaxID is raised, so the ids of kept records stay
                ' consecutive.
                If AcqR.ErrRecords.Contains(rd) Then
                    Continue For
                End If
                MaxID = MaxID + 1
                mkdate = GetMkTime(DateAdd(DateInterval.Day, -1, DateTime.Now))
                ' Click() and LikeNum() must each hold two integers joined by "-". Text with no
                ' dash or a non-numeric part throws, and the outer catch then ends the whole
                ' upload.
                Dim DateSplit() As String = AcqR.UploadRule.Click().Split("-")
                Dim RoundnumSplit() As String = AcqR.UploadRule.LikeNum().Split("-")
                ' Min and Max let the bounds come in either order. Random.Next excludes the upper
                ' bound, so "50-10" and "10-50" both give a value from 10 to 49. Equal bounds such
                ' as "5-5" always give 5.
                Dim RndNum As String = CStr(GRand.Next(Math.Min(CInt(RoundnumSplit(0)), CInt(RoundnumSplit(1))), Math.Max(CInt(RoundnumSplit(0)), CInt(RoundnumSplit(1)))))
                Dim cltd As String = String.Empty
                ' DateTime.Parse reads the send date in the current culture, and an unparsable
                ' date throws into the outer catch. The result fills two columns in the first
                ' statement and one in each later statement.
                Dim fbrqTmp As String = GetMkTime(DateTime.Parse(rd.GetSendDate()))

                headdi = 3
                If rd.GetSynopsis() IsNot Nothing Then
                    ' Applies the same nine replacements as SqlText. A Nothing synopsis yields an
                    ' empty string instead.
                    cltd = rd.GetSynopsis().Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362))
                Else
                    cltd = String.Empty
                End If

                ' GetDescHtml must not return Nothing, because .Length is read first. Both
                ' outcomes of the IIf give the same text.
                Dim clLinks As String = IIf((rd.GetDescHtml().Length > 0), rd.GetDescHtml(), String.Empty)
                Dim newtid As String = String.Empty
                Dim picLink As String
                If AcqR.Task.GetUploadRules().PseudoStaticImageLink() = True Then
                    ' The picture URL is encoded as UTF-8 and then Base64, and placed after a
                    ' fixed prefix.
                    picLink = StringTable.GetString(-1793904408) + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(rd.GetPicUrl()))
                    If AcqR.Task.GetUploadRules().LitPicName().Length > 0 Then
                        Dim ThumbMod As ApplicationData.ThumbnailCase = AppInfo.ThumbnailCases.Item(AcqR.Task.GetUploadRules().LitPicName())
                        Dim thubsize As String '图片是定高还是宽度定宽
                        ' A positive width X picks the width suffix; otherwise the height Y is
                        ' used. Example: X = 200 gives the width marker followed by 200.
                        If ThumbMod.ThumbSize().X > 0 Then
                            thubsize = StringTable.GetString(-1793904394) & ThumbMod.ThumbSize().X
                        Else
                            thubsize = StringTable.GetString(-1793904440) & ThumbMod.ThumbSize().Y
                        End If
                        ' newtid stays empty unless both the pseudo-static option and a thumbnail
                        ' case are set. Later statements fall back to picLink or the FTP URL when
                        ' it is empty.
                        newtid = StringTable.GetString(-1793904408) + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(rd.GetPicUrl())) + thubsize
                    End If
                Else
                    picLink = rd.GetPicUrl()
                End If

                ' clida collects this record's statements and field collects the matching keyed
                ' entries. Each pair is built around the same MaxID.
                Dim clida As New List(Of String)
                Dim field As New List(Of String)

                headdi = 4
                ' IIf evaluates every argument, so GetPicFtpUrl and GetLitPicAddress are always
                ' read and must not be Nothing. The thumbnail value is chosen in order: the FTP
                ' URL's folder, up to its last separator, plus the file name of the small picture
                ' when one exists; otherwise the FTP URL when a picture address exists; otherwise
                ' newtid. A blank Source() falls back to a fixed string. The value before RndNum
                ' is mkdate unless RndNum equals a fixed string.
                clida.Add(StringTable.GetString(-1793904446) & ModuleInterface.TablePrefix() & StringTable.GetString(-1793904197) & StringTable.GetString(-1793904467) & MaxID & StringTable.GetString(-1793916405) & AcqR.UploadRule.Typeid() & StringTable.GetString(-1793916405) & mkdate & StringTable.GetString(-1793916405) & StringTable.GetString(-1793903628) & tcklks & StringTable.GetString(-1793916405) & AcqR.UploadRule.ChannelTypeid() & StringTable.GetString(-1793916405) & AcqR.UploadRule.Arcrank() & StringTable.GetString(-1793916405) & GRand.Next(Math.Min(CInt(DateSplit(0)), CInt(DateSplit(1))), Math.Max(CInt(DateSplit(0)), CInt(DateSplit(1)))) & StringTable.GetString(-1793903665) & rd.GetTitle().Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362)) & StringTable.GetString(-1793916405) & rd.GetNick().Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362)) & StringTable.GetString(-1793916405) & IIf(AcqR.UploadRule.Source().Trim.Length = 0, StringTable.GetString(-1793903651), AcqR.UploadRule.Source().Trim) & StringTable.GetString(-1793916405) & SqlText(IIf(rd.GetLitPicAddress().Length > 0, rd.GetPicFtpUrl().Substring(0, rd.GetPicFtpUrl().LastIndexOf(StringTable.GetString(-1793896471)) + 1) & System.IO.Path.GetFileName(rd.GetLitPicAddress()), IIf(rd.GetPicAddress().Length > 0, rd.GetPicFtpUrl(), newtid))) & StringTable.GetString(-1793916405) & fbrqTmp & StringTable.GetString(-1793916405) & fbrqTmp & StringTable.GetString(-1793903664) & cltd & StringTable.GetString(-1793916405) & SqlText(rd.GetTag()) & StringTable.GetString(-1793903682) & IIf((RndNum <> StringTable.GetString(-1793887691)), mkdate, StringTable.GetString(-1793887691)) & StringTable.GetString(-1793916405) & RndNum & StringTable.GetString(-1793916405) & RndNum & StringTable.GetString(-1793893746))
                headdi = 5
                ' This is the keyed entry for the statement above, and it uses the same MaxID.
                field.Add(StringTable.GetString(-1793903733) & ModuleInterface.TablePrefix() & StringTable.GetString(-1793903722) & MaxID & StringTable.GetString(-1793890968))

                ' The body template from BodyCodes has its picture and synopsis placeholders
                ' filled first. The nine-step replacement chain then runs over the whole result,
                ' and the escaped description links are appended after it. The price is
                ' concatenated as it is. The last value is newtid when it is set, otherwise
                ' picLink.
                clida.Add(StringTable.GetString(-1793904446) & ContentFeildname & StringTable.GetString(-1793903752) & MaxID & StringTable.GetString(-1793916405) & AcqR.UploadRule.Typeid() & StringTable.GetString(-1793916405) & AppInfo.BodyCodes.Item(AcqR.UploadRule.BodyName()).GetTemplate().Replace(StringTable.GetString(-1793903837), IIf(AcqR.Task.GetPicLocation().Length > 0, rd.GetPicFtpUrl(), picLink)).Replace(StringTable.GetString(-1793903822), cltd).Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362)) & SqlText(clLinks) & StringTable.GetString(-1793916405) & rd.GetPrice() & StringTable.GetString(-1793916405) & SqlText(rd.GetId()) & StringTable.GetString(-1793916405) & SqlText(IIf(newtid.Length > 0, newtid, picLink)) & StringTable.GetString(-1793893746))

                field.Add(StringTable.GetString(-1793903733) & ContentFeildname & StringTable.GetString(-1793903871) & MaxID & StringTable.GetString(-1793890968))
                headdi = 6
                ' This statement is added only for records with a picture address. The picture URL
                ' is the FTP one when the task has a picture location, otherwise the source URL.
                If rd.GetPicAddress().Length > 0 Then
                    clida.Add(StringTable.GetString(-1793904446) & sqlTableName & StringTable.GetString(-1793903892) & MaxID & StringTable.GetString(-1793916405) & rd.GetTitle().Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362)) & StringTable.GetString(-1793916405) & SqlText(IIf(AcqR.Task.GetPicLocation().Length > 0, rd.GetPicFtpUrl(), rd.GetPicUrl())) & StringTable.GetString(-1793903952) & rd.PicWidth & StringTable.GetString(-1793916405) & rd.PicHeight & StringTable.GetString(-1793903665) & rd.PicFileSize & StringTable.GetString(-1793916405) & fbrqTmp & StringTable.GetString(-1793903994))
                    field.Add(StringTable.GetString(-1793903733) & sqlTableName & StringTable.GetString(-1793903973) & MaxID & StringTable.GetString(-1793890968))
                End If
                headdi = 7
                ' Every kept record gets this statement, whether or not it has a picture.
                clida.Add(StringTable.GetString(-1793904446) & sqlTableName & StringTable.GetString(-1793904001) & MaxID & StringTable.GetString(-1793916405) & AcqR.UploadRule.Typeid() & StringTable.GetString(-1793916405) & AcqR.UploadRule.Arcrank() & StringTable.GetString(-1793916405) & AcqR.UploadRule.ChannelTypeid() & StringTable.GetString(-1793916405) & fbrqTmp & StringTable.GetString(-1793916405) & mkdate & StringTable.GetString(-1793903994))
                field.Add(StringTable.GetString(-1793903733) & sqlTableName & StringTable.GetString(-1793904080) & MaxID & StringTable.GetString(-1793890968))
                headdi = 8
                If rd.Rates IsNot Nothing AndAlso rd.Rates.Count > 0 Then
                    For I As Integer = 0 To rd.Rates.Count - 1
                        ' Nicks longer than 20 characters are cut to their first 20 characters
                        ' before escaping.
                        Dim ratetitle As String = rd.Rates(I).Nick
                        If ratetitle.Length > 20 Then
                            ratetitle = ratetitle.Substring(0, 20)
                        End If
                        ' DateTime.Parse on Reply throws on text it cannot parse. The resulting
                        ' Date is concatenated using its culture-dependent string form.
                        clida.Add(StringTable.GetString(-1793904446) & sqlTableName & StringTable.GetString(-1793904103) & MaxID & StringTable.GetString(-1793916405) & AcqR.UploadRule.Typeid() & StringTable.GetString(-1793916405) & SqlText(ratetitle) & StringTable.GetString(-1793916405) & rd.GetTitle().Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362)) & StringTable.GetString(-1793903175) & DateTime.Parse(rd.Rates(I).Reply) & StringTable.GetString(-1793903204) & SqlText(rd.Rates(I).AppendComment) & StringTable.GetString(-1793916405) & SqlText(rd.Rates(I).Content) & StringTable.GetString(-1793916405) & SqlText(rd.Rates(I).Date) & StringTable.GetString(-1793916405) & SqlText(rd.Rates(I).Picture) & StringTable.GetString(-1793893746))
                    Next
                    ' A single keyed entry covers every rate row of this record.
                    field.Add(StringTable.GetString(-1793903733) & sqlTableName & StringTable.GetString(-1793903209) & MaxID & StringTable.GetString(-1793890968))
                End If

                ' Both lists are joined with the same separator, so each ImportRow carries all of
                ' one record's statements and entries.
                AB_Array.Add(New ImportRow(Join(clida.ToArray, StringTable.GetString(-1793903238)), Join(field.ToArray, StringTable.GetString(-1793903238))))
                rd.SetTotalId(MaxID)
                If isRealtag = True Then
                    ' Collects the record's id under its tag. The tag phase later reads these ids
                    ' through RecordIds.
                    AcqR.Tags.Add(rd.GetTag(), MaxID)
                End If
                ' Example: record 3 of 12 gives 0.25, which is formatted with the pattern and
                ' written to the line saved at 317.
                Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793903284) & Format(rdkdj / al, StringTable.GetString(-1793903265)), progressLine)

            Next

            Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793903280))

            ' Sends every record's group in one call and returns success as a Boolean. On False,
            ' only the failure message at 471 is logged.
            If Web.Execute(AB_Array, AcqR.Records, RetuStr) Then
                If (isRealtag) Then
                    sqlstring = StringTable.GetString(-1793903305) & sqlTableName & StringTable.GetString(-1793903337)
                    RsObj = Web.Execute(sqlstring, RetuStr, False)
                    ' An empty RetuStr is taken as success for this query. The same check follows
                    ' the next query.
                    If RetuStr.Length = 0 Then
                        ' The value read here becomes the id of the first new tag. It is 0 when
                        ' there is no row or the value is DBNull.
                        Dim MaxIDs As Integer = If(((RsObj.Rows.Count <> 0) AndAlso Not IsDBNull(RsObj.Rows(0).Item(StringTable.GetString(-1793904973)))), CInt(RsObj.Rows(0).Item(StringTable.GetString(-1793904973))), 0)
                        RsObj.Dispose()
                        headdi = 9
                        ' The lookup is limited to the current TagTitle.
                        sqlstring = StringTable.GetString(-1793903386) & sqlTableName & StringTable.GetString(-1793903416) & AcqR.Tags.TagTitle & StringTable.GetString(-1793890968)
                        RsObj = Web.Execute(sqlstring, RetuStr, False)
                        If RetuStr.Length = 0 Then
                            Dim tagll As New List(Of String)
                            Dim ftgssl As String = AcqR.Tags.TagTitle
                            For Each it In AcqR.Tags.TagValues
                                ' A failure inside one tag is swallowed, so the remaining tags are
                                ' still processed.
                                Try
                                    Dim Rs2Obj() As DataRow = Nothing
                                    ' Without the named column, Rs2Obj stays Nothing and the tag
                                    ' is treated as new.
                                    If Not (RsObj.Columns(StringTable.GetString(-1793903442)) Is Nothing) Then
                                        Rs2Obj = RsObj.Select(StringTable.GetString(-1793903456) + it.Value.TagName + StringTable.GetString(-1793890968))
                                    End If
                                    headdi = 10
                                    If Rs2Obj IsNot Nothing AndAlso Rs2Obj.Length > 0 Then
                                        ' An existing tag gets a statement with its new count. Its
                                        ' weight is taken from the matching row.
                                        tagll.Add(StringTable.GetString(-1793903436) & sqlTableName & StringTable.GetString(-1793903478) & CStr(it.Value.TagCount) & StringTable.GetString(-1793903510) & SqlText(it.Value.TagName) & StringTable.GetString(-1793890968))
                                        it.Value.TagWeight = CInt(Rs2Obj(0).Item(StringTable.GetString(-1793903499)))
                                    Else
                                        Dim tagDate As String = GetMkTime(Now) ',建立发布时间
                                        headdi = 11
                                        ' Example: with MaxIDs = 7, two new tags get weights 7 and
                                        ' 8 in the order they are met.
                                        tagll.Add(StringTable.GetString(-1793904446) & sqlTableName & StringTable.GetString(-1793903538) & MaxIDs & StringTable.GetString(-1793916405) & SqlText(it.Value.TagName) & StringTable.GetString(-1793916405) & ftgssl & StringTable.GetString(-1793916405) & CStr(it.Value.TagCount) & StringTable.GetString(-1793916405) & tagDate & StringTable.GetString(-1793916405) & tagDate & StringTable.GetString(-1793916405) & tagDate & StringTable.GetString(-1793893746))
                                        it.Value.TagWeight = MaxIDs
                                        MaxIDs = MaxIDs + 1
                                    End If
                                    headdi = 12
                                    ' Adds one link statement per collected record id, using the
                                    ' weight found or assigned above. A failure on one id skips
                                    ' only that id.
                                    For I As Integer = 0 To it.Value.RecordIds().Count - 1
                                        Try
                                            tagll.Add(StringTable.GetString(-1793904446) & sqlTableName & StringTable.GetString(-1793903605) & CStr(it.Value.TagWeight) & StringTable.GetString(-1793916405) & CStr(it.Value.RecordIds()(I)) & StringTable.GetString(-1793916405) & ftgssl & StringTable.GetString(-1793916405) & SqlText(it.Value.TagName) & StringTable.GetString(-1793893746))
                                        Catch ex As Exception
                                        End Try
                                    Next
                                Catch ex As Exception
                                End Try
                            Next
                            RsObj.Dispose()
                            Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793902593))

                            ' The return value and RetuStr are not read after this call. The
                            ' success message at 469 is logged either way.
                            Web.ExecuteBatch(Join(tagll.ToArray, StringTable.GetString(-1793903238)), RetuStr)
                        Else
                            ' The same message is logged for a failed tag lookup here and for a
                            ' failed id query below.
                            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793902626))
                        End If
                    Else
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793902626))
                    End If
                End If
                ' The message includes how many records were skipped as errors.
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793902659) & AcqR.ErrRecords.Count & StringTable.GetString(-1793902720))
            Else
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.GetString(-1793912630) & AcqR.Task.Line & StringTable.GetString(-1793902699))
            End If
        Catch ex As Exception
            ' The exception text goes out with the last stage reached. Example: a bad Click range
            ' throws while headdi is 2, or 8 on any later record.
            ForwardMessage(StringTable.GetString(-1793908237) & ex.Message & StringTable.GetString(-1793902722) & headdi)
        End Try
    End Sub
#End Region
End Module

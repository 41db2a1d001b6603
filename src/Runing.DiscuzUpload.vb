Imports System.Windows.Forms
Imports 公共

Partial Public Module Runing
#Region "更新数据"

    ''' <summary>
    ''' Turns each collected record into a batch of SQL text, sends every batch in a single Web.akm
    ''' call, and writes tags only when that call returns True. Records in ErrRecords are skipped.
    ''' Any exception in any step, including the UI callbacks, is caught and passed to
    ''' ForwardMessage. Nothing is rolled back, and the remaining steps are not run.
    ''' </summary>
    Public Sub Dz_UpLoadData(ByVal AcqR As AcquisitionResult)
        ' With no records the method returns before any log line or Web call, so the UI shows
        ' nothing for this task.
        If AcqR.Records.Count = 0 Then Exit Sub
        Dim ErrIndex As Integer = 0
        Try
            Dim Web As Website = AcqR.Task.WebInterface

            ' A task without its own WebInterface gets a Website built from the upload rule's
            ' database, with an empty string and Nothing as the other two arguments.
            If Web Is Nothing Then Web = New Website(AcqR.UploadRule.Database, String.Empty, Nothing)

            ' When akc is False the task's line number and a message are logged, and the method
            ' returns before any query. BeginInvoke is used, so the worker does not wait for the
            ' UI.
            If Web.akc = False Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & StringTable.io(-1793902778))
                Exit Sub
            End If

            Dim UploadIndex As Integer = -1
            ' UploadIndex starts at -1. The value ReportLineAt returns through Invoke is kept and
            ' passed back in every later progress call, so those calls all target the same entry.
            UploadIndex = Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.io(-1793904268), UploadIndex)

            ' UserCheck starts empty and is passed to each Web call below, so whatever those calls
            ' leave in it reaches the later ones.
            Dim UserCheck As String = String.Empty
            Dim TableConfig As ApplicationData.DataBaseConfig = Web.akh

            Dim UploadTable As DataTable = Web.akm(StringTable.io(-1793900563) & TableConfig.afo() & StringTable.io(-1793900598), UserCheck, False)
            ' A Nothing or empty result logs the same message as the akc check and stops the
            ' upload.
            If UploadTable Is Nothing OrElse UploadTable.Rows.Count = 0 Then
                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & StringTable.io(-1793902778))
                Exit Sub
            End If
            Dim RecordAddNum As Integer = 0
            ' AddNum from the first row seeds the numbering, and DBNull counts as 0. Example: with
            ' AddNum 120, the first uploaded record gets 121 and the next gets 122.
            If IsDBNull(UploadTable.Rows(0)("AddNum")) Then
                RecordAddNum = 0
            Else
                RecordAddNum = UploadTable.Rows(0)("AddNum")
            End If
            UploadTable.Dispose()

            Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.io(-1793902868), UploadIndex)
            Dim UseTag As Boolean = AcqR.UploadRule.TagName.Length > 0
            Dim UpdateSQLList As New List(Of ImportRow)
            Dim UploadKey As String = StringTable.io(-1793900586)
            ' The hash is computed once from a fixed table string, and the same value goes into
            ' every author statement for the post and all its replies.
            Dim PostTimeKey As String = GetMd5Hash(StringTable.io(-1793900639))
            Dim TotalRecord As Integer = AcqR.Records.Count
            Dim ErrRecord As Integer = 0
            Dim ArticleContent As String
            Dim PostTitle As String
            ' Seeds Rnd, which spaces out the reply times below.
            Randomize()
            For Each Record As AcquisitionResult.Record In AcqR.Records
                ' ErrRecord counts every record, including skipped ones, so the last report
                ' reaches 100%. Example: with 4 records and the second in ErrRecords, the reports
                ' are 25%, 75% and 100%, and no report is made for the skipped record.
                ErrRecord += 1
                If AcqR.ErrRecords.Contains(Record) Then Continue For
                ' The counter grows only for records that are uploaded, so the numbers stay
                ' consecutive across skipped records.
                RecordAddNum += 1

                '上传文章
                ArticleContent = ""
                ' A Nothing synopsis leaves the content empty. Otherwise the same nine-step
                ' replace chain used for the title and for PostSql is applied, in the same order.
                If Not Record.GetSynopsis Is Nothing Then
                    ArticleContent = Record.GetSynopsis.Replace(StringTable.io(-1793888212), StringTable.io(-1793914212)).Replace(StringTable.io(-1793890968), StringTable.io(-1793904317)).Replace(StringTable.io(-1793893940), StringTable.io(-1793893948)).Replace(StringTable.io(-1793904300), StringTable.io(-1793904340)).Replace(StringTable.io(-1793914182), StringTable.io(-1793904347)).Replace(StringTable.io(-1793914161), StringTable.io(-1793904321)).Replace(StringTable.io(-1793914122), StringTable.io(-1793904335)).Replace(StringTable.io(-1793914152), StringTable.io(-1793904373)).Replace(StringTable.io(-1793904355), StringTable.io(-1793904362))
                End If

                PostTitle = Record.GetTitle.Replace(StringTable.io(-1793888212), StringTable.io(-1793914212)).Replace(StringTable.io(-1793890968), StringTable.io(-1793904317)).Replace(StringTable.io(-1793893940), StringTable.io(-1793893948)).Replace(StringTable.io(-1793904300), StringTable.io(-1793904340)).Replace(StringTable.io(-1793914182), StringTable.io(-1793904347)).Replace(StringTable.io(-1793914161), StringTable.io(-1793904321)).Replace(StringTable.io(-1793914122), StringTable.io(-1793904335)).Replace(StringTable.io(-1793914152), StringTable.io(-1793904373)).Replace(StringTable.io(-1793904355), StringTable.io(-1793904362))

                Dim PictureUrl As String
                If AcqR.Task.GetUploadRules.PseudoStaticImageLink Then
                    ' The URL's UTF-8 bytes are Base64-encoded behind the prefix. Example: "a"
                    ' becomes "Base64EYQ==".
                    PictureUrl = "Base64E" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(Record.GetPicUrl))
                Else
                    PictureUrl = Record.GetPicUrl
                End If

                Dim NewsAuthor As String = Record.GetNick
                ' A nickname containing "来自" is swapped for AppInfo.RndName before the length cut.
                If NewsAuthor.Contains("来自") Then
                    NewsAuthor = AppInfo.RndName
                End If
                ' The cut to 15 characters happens before SqlText, so the limit applies to the raw
                ' name. For example, a 20-character nick keeps its first 15.
                If NewsAuthor.Length > 15 Then NewsAuthor = NewsAuthor.Substring(0, 15)
                NewsAuthor = SqlText(NewsAuthor)
                ' The template is assembled from table strings. Only the second piece depends on
                ' PseudoStaticImageLink, and the rest is fixed.
                Dim PostDetailSql As String = StringTable.io(-1793900619) & IIf(AcqR.Task.GetUploadRules.PseudoStaticImageLink, StringTable.io(-1793901026), StringTable.io(-1793867296)) & StringTable.io(-1793867313) & StringTable.io(-1793867302) & StringTable.io(-1793867377) & StringTable.io(-1793867420) & StringTable.io(-1793867535) & StringTable.io(-1793867579) & StringTable.io(-1793867579) & StringTable.io(-1793867558) & StringTable.io(-1793867579) & StringTable.io(-1793867599)
                ' Subtracting the current hour keeps the minutes and seconds. Example: at 14:37:05
                ' the start becomes 00:37:05 on the same day.
                Dim StartTime As Date = Now.AddHours(0 - Now.Hour)
                ' The picture slot gets GetPicFtpUrl when GetPicLocation is set, and PictureUrl
                ' otherwise. The replace chain runs after the picture and content are placed but
                ' before the id, title and description are, so those three are not passed through
                ' it here. The id and description go through SqlText instead.
                Dim PostSql As String = PostDetailSql.Replace(StringTable.io(-1793867628), IIf(AcqR.Task.GetPicLocation.Length > 0, Record.GetPicFtpUrl, PictureUrl)).Replace(StringTable.io(-1793867672), ArticleContent).Replace(StringTable.io(-1793888212), StringTable.io(-1793914212)).Replace(StringTable.io(-1793890968), StringTable.io(-1793904317)).Replace(StringTable.io(-1793893940), StringTable.io(-1793893948)).Replace(StringTable.io(-1793904300), StringTable.io(-1793904340)).Replace(StringTable.io(-1793914182), StringTable.io(-1793904347)).Replace(StringTable.io(-1793914161), StringTable.io(-1793904321)).Replace(StringTable.io(-1793914122), StringTable.io(-1793904335)).Replace(StringTable.io(-1793914152), StringTable.io(-1793904373)).Replace(StringTable.io(-1793904355), StringTable.io(-1793904362)).Replace(StringTable.io(-1793867655), SqlText(Record.GetId)).Replace(StringTable.io(-1793867700), PostTitle).Replace(StringTable.io(-1793867710), SqlText(Record.GetDescHtml))
                '上传数据到讨论区 
                Dim UpdateSql As New List(Of String)
                ' These statements travel apart from UpdateSql, as the second argument of the
                ' record's ImportRow.
                Dim PostTimeSql As New List(Of String)

                ' The seven statements starting here are repeated word for word for each reply
                ' author below, differing only in NewsAuthor and StartTime. The first one uses a
                ' time five days before StartTime.
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793867689) & UploadKey & StringTable.io(-1793916405) & NewsAuthor & StringTable.io(-1793916405) & PostTimeKey & StringTable.io(-1793866762) & StartTime.AddDays(-5).ToString & StringTable.io(-1793866790) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793893746))
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793866944) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793867001) & TableConfig.afo() & StringTable.io(-1793867043) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793867135) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793866272) & TableConfig.afo() & StringTable.io(-1793866357) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793866427) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793866681) & TableConfig.afo() & StringTable.io(-1793865745) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793865816) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865247) & TableConfig.afo() & StringTable.io(-1793865342) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793865408) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865453) & TableConfig.afo() & StringTable.io(-1793865561) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793865628) & TableConfig.afo() & StringTable.io(-1793864823) & NewsAuthor & StringTable.io(-1793864861) & TableConfig.afo() & StringTable.io(-1793864916) & NewsAuthor & StringTable.io(-1793893746))
                ' RecordAddNum, the upload rule's Typeid, the title and StartTime (twice) go into
                ' this statement, so it depends on the numbering set at the top of the loop.
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793864960) & RecordAddNum & StringTable.io(-1793891016) & AcqR.UploadRule.Typeid & StringTable.io(-1793865062) & NewsAuthor & StringTable.io(-1793865069) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865151) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865177) & PostTitle & StringTable.io(-1793865204) & StartTime.ToString & StringTable.io(-1793865195) & StartTime.ToString & StringTable.io(-1793903204) & NewsAuthor & StringTable.io(-1793864193))
                ' Two statements keyed by RecordAddNum go into PostTimeSql, one here and one after
                ' the next statement.
                PostTimeSql.Add(StringTable.io(-1793902113) & TableConfig.afo() & StringTable.io(-1793864241) & RecordAddNum)
                ' PostSql is embedded here whole, after it has already been through the replace
                ' chain.
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793864280) & TableConfig.afo() & StringTable.io(-1793864478) & AcqR.UploadRule.Typeid & StringTable.io(-1793891016) & RecordAddNum & StringTable.io(-1793864501) & NewsAuthor & StringTable.io(-1793865069) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865151) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865177) & PostTitle & StringTable.io(-1793865204) & StartTime.ToString & StringTable.io(-1793903204) & PostSql & StringTable.io(-1793864482))
                PostTimeSql.Add(StringTable.io(-1793902113) & TableConfig.afo() & StringTable.io(-1793864530) & RecordAddNum)
                UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793864563) & TableConfig.afo() & StringTable.io(-1793864589))

                ' A Rates list of Nothing skips both the reply loop and the statement that follows
                ' it, while an empty list skips only the loop.
                If Not Record.Rates Is Nothing Then
                    For j = 0 To Record.Rates.Count - 1
                        Dim Trand1 As Integer = Int(7 * Rnd() + 0) 'Int((上限-下限+1)*Rnd+下限)
                        Dim Trand2 As Integer = Int(60 * Rnd() + 0)
                        ' StartTime is never reset inside the loop, so each reply is later than
                        ' the one before. Rnd is below 1, so the hours are 0 to 6 and the minutes
                        ' 0 to 59. Example: 00:37 plus 3 h 20 min gives 03:57, then plus 1 h 5 min
                        ' gives 05:02.
                        StartTime = StartTime.AddHours(Trand1)
                        StartTime = StartTime.AddMinutes(Trand2)

                        ' NewsAuthor is overwritten with each reply's nick, using the same
                        ' substitution, 15-character cut and SqlText as the post author.
                        NewsAuthor = Record.Rates(j).Nick
                        If NewsAuthor.Contains("来自") Then
                            NewsAuthor = AppInfo.RndName
                        End If
                        If NewsAuthor.Length > 15 Then NewsAuthor = NewsAuthor.Substring(0, 15)
                        NewsAuthor = SqlText(NewsAuthor)

                        '水泥楼房
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793867689) & UploadKey & StringTable.io(-1793916405) & NewsAuthor & StringTable.io(-1793916405) & PostTimeKey & StringTable.io(-1793866762) & StartTime.AddDays(-5).ToString & StringTable.io(-1793866790) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793893746))
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793866944) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793867001) & TableConfig.afo() & StringTable.io(-1793867043) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793867135) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793866272) & TableConfig.afo() & StringTable.io(-1793866357) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793866427) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793866681) & TableConfig.afo() & StringTable.io(-1793865745) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793865816) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865247) & TableConfig.afo() & StringTable.io(-1793865342) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793865408) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865453) & TableConfig.afo() & StringTable.io(-1793865561) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793901555))
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793865628) & TableConfig.afo() & StringTable.io(-1793864823) & NewsAuthor & StringTable.io(-1793864861) & TableConfig.afo() & StringTable.io(-1793864916) & NewsAuthor & StringTable.io(-1793893746))
                        ' The reply's text reaches the SQL only through SqlText on AppendComment,
                        ' and it shares RecordAddNum and Typeid with the post.
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793864659) & TableConfig.afo() & StringTable.io(-1793864478) & AcqR.UploadRule.Typeid & StringTable.io(-1793891016) & RecordAddNum & StringTable.io(-1793863838) & NewsAuthor & StringTable.io(-1793865069) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793865151) & TableConfig.afo() & StringTable.io(-1793866904) & NewsAuthor & StringTable.io(-1793863819) & StartTime.ToString & StringTable.io(-1793903204) & SqlText(Record.Rates(j).AppendComment) & StringTable.io(-1793863892))
                        UpdateSql.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793864563) & TableConfig.afo() & StringTable.io(-1793864589))
                    Next
                    ' Added once after all replies, with RecordAddNum used three times.
                    UpdateSql.Add(StringTable.io(-1793894857) & TableConfig.afo() & StringTable.io(-1793863875) & TableConfig.afo() & StringTable.io(-1793864000) & RecordAddNum & StringTable.io(-1793864031) & TableConfig.afo() & StringTable.io(-1793864000) & RecordAddNum & StringTable.io(-1793864084) & RecordAddNum)
                End If
                ' Added for every uploaded record, whether or not it has replies.
                UpdateSql.Add(StringTable.io(-1793894857) & TableConfig.afo() & StringTable.io(-1793864071) & TableConfig.afo() & StringTable.io(-1793864176) & TableConfig.afo() & StringTable.io(-1793863328) & TableConfig.afo() & StringTable.io(-1793863478) & TableConfig.afo() & StringTable.io(-1793863657))

                ' Each uploaded record becomes one ImportRow, in upload order, whose two fields
                ' are its statement lists joined with "¤".
                UpdateSQLList.Add(New ImportRow(Join(UpdateSql.ToArray, "¤"), Join(PostTimeSql.ToArray, "¤")))
                ' Storing the number here is what lets the tag pass read it back through
                ' GetTotalId.
                Record.SetTotalId(RecordAddNum)
                If UseTag Then
                    ' Tags are collected per record during the loop but written only after the
                    ' main upload succeeds.
                    AcqR.Tags.AddTag(Record.GetTag, RecordAddNum)
                End If
                Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), TimeOfDay.TimeOfDay.ToString & StringTable.io(-1793903284) & Format(ErrRecord / TotalRecord, "0%"), UploadIndex)
            Next

            Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.io(-1793903280))

            ' All ImportRows are sent in one call together with the full Records list, including
            ' the records skipped above. A result other than True skips the tag pass but still
            ' reaches the summary log.
            Dim Bool As Boolean = Web.akm(UpdateSQLList, AcqR.Records, UserCheck)
            If Bool = True Then
                If UseTag Then
                    Dim TaglistResultString As New List(Of String)
                    ' Each tag entry yields one statement for its name, plus one statement for
                    ' each article id recorded by AddTag.
                    For Each TagsValue As KeyValuePair(Of String, AcquisitionResult.TagEntry) In AcqR.Tags.TagValues
                        TaglistResultString.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793862841) & SqlText(TagsValue.Value.TagName) & StringTable.io(-1793862851) & TableConfig.afo() & StringTable.io(-1793862918) & SqlText(TagsValue.Value.TagName) & StringTable.io(-1793893746))
                        For i = 0 To TagsValue.Value.ArticleIds().Count - 1
                            TaglistResultString.Add(StringTable.io(-1793893539) & TableConfig.afo() & StringTable.io(-1793862954) & TableConfig.afo() & StringTable.io(-1793862918) & SqlText(TagsValue.Value.TagName) & StringTable.io(-1793863066) & TagsValue.Value.ArticleIds()(i) & StringTable.io(-1793863048))
                        Next
                    Next

                    ' This second pass uses the same skip rule as the upload loop, so GetTotalId
                    ' is read only from records that received a number.
                    For Each Record As AcquisitionResult.Record In AcqR.Records
                        If AcqR.ErrRecords.Contains(Record) Then Continue For

                        ' Tags are split on commas without trimming. Example: "a,b" gives two
                        ' pieces joined by the separator string, and " b" would keep its leading
                        ' space.
                        Dim TagList() As String = Record.GetTag.Split(","c)
                        Dim TagListString As String = StringTable.io(-1793863090)
                        For i = 0 To UBound(TagList) '写入Tagid
                            If i > 0 Then
                                TagListString = TagListString & StringTable.io(-1793863084)
                            End If
                            TagListString = TagListString & StringTable.io(-1793863125) & TableConfig.afo() & StringTable.io(-1793862918) & SqlText(TagList(i)) & StringTable.io(-1793893746)
                        Next
                        TagListString = TagListString & StringTable.io(-1793863146)
                        TaglistResultString.Add(StringTable.io(-1793894857) & TableConfig.afo() & StringTable.io(-1793862161) & TagListString & StringTable.io(-1793862195) & Record.GetTotalId & StringTable.io(-1793862183))
                    Next
                    Mform.Invoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & StringTable.io(-1793902593))
                    ' The tag statements are sent joined with "¤". The call's result is not
                    ' checked, so the summary below is logged either way.
                    Web.akn(Join(TaglistResultString.ToArray, "¤"), UserCheck)
                End If
            End If

            ' The summary reports the ErrRecords count whether or not the upload call returned
            ' True.
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " 第" & AcqR.Task.Line & StringTable.io(-1793902659) & AcqR.ErrRecords.Count & StringTable.io(-1793902720))
        Catch ex As Exception
            ForwardMessage(StringTable.io(-1793908237) & ex.Message & StringTable.io(-1793901561) & ErrIndex)
        End Try
    End Sub
#End Region
End Module

' Collects article and product records from a paged JSON listing and returns them as an
' AcquisitionResult. GetData_Guang walks the listing page by page. For each item it fetches a
' detail JSON, then turns each entry either into priced product records, by matching the entry's
' sub items against the item id, or into a plain information record. Duplicate titles within one
' run are dropped, and the ids of collected items are written back at the end so later runs can
' skip them. The module flag _guangPriceWarned is shared by every call. ConvertUnicode is a
' standalone helper that turns numeric character references into characters.
Imports System.IO
Imports System.IO.Compression
Imports System.Web
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports Ahx
Imports SharpICTCLAS

Partial Public Module Runing
#Region "模块级变量"
    ''' <summary>
    ''' Limits the "price is not numeric" log line to one per detail entry: set after the first
    ''' warning, cleared after any valid price and after each entry. Being module-level, it is
    ''' shared by all calls to GetData_Guang.
    ''' </summary>
    Private _guangPriceWarned As Boolean
#End Region

    ''' <summary>
    ''' Returns a result even on failure: any exception outside the per-item handlers is reported
    ''' with the last stepIndex, and the records gathered so far are still returned.
    ''' </summary>
    Public Function GetData_Guang(ByVal AT As AcquisitionTask) As AcquisitionResult
        Dim failCount As Integer
        Dim stepIndex As Integer = 0
        Dim result As New AcquisitionResult(AT)
        Dim titles As List(Of String), ids As List(Of String)
        Dim useKeyword As Boolean
        Dim urlPrefix As String
        Dim pageIndex As Integer
        Dim json As String
        Dim items As ArrayList
        Dim progressLine As Integer
        Dim parser As ResponseParser
        Dim rootTable As Hashtable
        Dim picFolder As String, requestUrl As String
        Dim i As Integer
        Dim field1 As String, itemId As String
        Dim entries As ArrayList
        Dim field2 As String, field3 As String
        Dim detailParser As ResponseParser
        Dim detailTable As Hashtable
        Dim detailJson As String
        Dim j As Integer
        Dim subItems As ArrayList
        Dim k As Integer
        Dim price As String
        Dim record As AcquisitionResult.Record
        Dim tagList As ArrayList
        Dim infoRecord As AcquisitionResult.Record
        Dim tagList2 As ArrayList

        With result
            .UploadRule = AT.GetUploadRules
            .CaseName = AT.GetCaseName
            .Website = AT.GetWebsite
        End With
        Try
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793908308) & AT.GetCaseName})
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793908341)})
            ' Request pages are grouped four per displayed page, so a start page X above 1 becomes
            ' request page X*4; for example, X=3 starts at request page 12.
            pageIndex = CInt(IIf(AT.GetPage.X <= 1, 1, AT.GetPage.X * 4))
            ' True when the keyword is Nothing or non-empty; only an empty keyword string takes
            ' the rebuilt-URL branch below.
            useKeyword = AT.GetKeyword Is Nothing OrElse AT.GetKeyword.Length > 0
            stepIndex = 1
            urlPrefix = CStr(IIf(AT.GetUrl.Contains(ResourceText.GetText(-1793908370)), ResourceText.GetText(-1793908360), ResourceText.GetText(-1793908423)))
            stepIndex = 2
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793908487)})
            ' A tags object is created only when the upload rule names a tag field, and its title
            ' comes from the rule's Typeid.
            If AT.GetUploadRules.TagName.Length > 0 Then
                result.Tags = New AcquisitionResult.AcquisitionTags
                result.Tags.TagTitle = AT.GetUploadRules.Typeid
            End If
            ids = New List(Of String)
            ' Known ids come either from the website interface, which is created on first use, or
            ' from the task's own completed-id list; the same source is written back after the
            ' loop.
            If My.Settings.WebSiteSaveID Then
                If AT.WebInterface Is Nothing Then
                    AT.WebInterface = New 公共.Website(AT.GetUploadRules.Database, String.Empty, Nothing)
                End If
                ids.AddRange(AT.WebInterface.SavedIds.ToArray)
            Else
                ids.AddRange(AT.GetCompleteResultId.ToArray)
            End If
            ' Titles are tracked only for this call and are used to drop records whose title was
            ' already collected in this run.
            titles = New List(Of String)
            stepIndex = 3
            Do
                If useKeyword Then
                    json = ReadUrl(AT.GetUrl & ResourceText.GetText(-1793908516) & CStr(pageIndex), Nothing, Nothing, Nothing, True, False, Nothing)
                Else
                    ' Takes the part of the task URL after the first marker and puts the chosen
                    ' prefix in front of it; if the marker is missing, IndexOf gives -1, so the
                    ' whole URL is kept.
                    requestUrl = urlPrefix & AT.GetUrl.Substring(AT.GetUrl.IndexOf(ResourceText.GetText(-1793908526)) + 1) & ResourceText.GetText(-1793908516) & CStr(pageIndex)
                    If AT.GetOnlyShopping Then
                        ' In shopping-only mode the price range is added to the query, upper bound
                        ' (Y) first and then lower bound (X); with no range a fixed suffix is
                        ' appended instead.
                        If AT.GetPriceRange <> PointF.Empty Then
                            requestUrl = requestUrl & ResourceText.GetText(-1793908566) & CStr(AT.GetPriceRange.Y) & ResourceText.GetText(-1793908549) & CStr(AT.GetPriceRange.X)
                        Else
                            requestUrl &= ResourceText.GetText(-1793908604)
                        End If
                    End If
                    json = ReadUrl(requestUrl, Nothing, Nothing, Nothing, True, False, Nothing)
                End If
                picFolder = String.Empty
                If AT.GetPicLocation.Length > 0 Then
                    ' Builds the image folder: the configured location, a separator if it lacks a
                    ' trailing one, then a date-based subfolder (DedeCMS uses its own save-type
                    ' pattern), then a final separator. It stays empty when no picture location is
                    ' set.
                    picFolder = CStr(AT.GetPicLocation & IIf(AT.GetPicLocation.Substring(AT.GetPicLocation.Length - 1, 1) <> Path.DirectorySeparatorChar, Path.DirectorySeparatorChar, String.Empty) & IIf(result.UploadRule.SystemType = 公共.Website.SystemType.DedeCMS, PHPDateFormat(AT.GetUploadRules.AddonSavetype, DateTime.Now), Format(Now, ResourceText.GetText(-1793908630))) & Path.DirectorySeparatorChar)
                End If
                parser = New ResponseParser(json)
                rootTable = CType(parser.Parse(), Hashtable)
                ' The item list sits two levels deep under the same key; if the outer object is
                ' absent, the lookup throws and the outer Catch ends the whole run.
                items = CType(CType(rootTable(ResourceText.GetText(-1793908615)), Hashtable)(ResourceText.GetText(-1793908615)), ArrayList)
                If items Is Nothing Then
                    pageIndex += 1
                    ' With no page limit (Y = 0), empty pages end the loop at the same 400 cap as
                    ' pages with items.
                    If (AT.GetPage.Y > 0 AndAlso pageIndex > AT.GetPage.Y * 4) OrElse (AT.GetPage.Y = 0 AndAlso pageIndex > 400) Then
                        Exit Do
                    End If
                Else
                    ' Progress is logged once per displayed page: request page 1 shows 1, and
                    ' request page 8 shows round(8/4)+1 = 3.
                    If pageIndex = 1 OrElse pageIndex Mod 4 = 0 Then
                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793908660) & IIf(pageIndex = 1, 1, Decimal.Round(CDec(pageIndex / 4)) + 1) & ResourceText.GetText(-1793908647)})
                    End If
                    ' Reset per page so the first failure on a new page starts a fresh progress
                    ' line; later failures pass back the value ReportLineAt returned.
                    progressLine = -1
                    For i = 0 To items.Count - 1
                        Try
                            ' All four ids are read as numbers and turned into strings; a missing
                            ' or non-numeric value throws, and the item's Catch skips that item.
                            field1 = CStr(CLng(CType(items(i), Hashtable)(ResourceText.GetText(-1793908696))))
                            field2 = CStr(CLng(CType(items(i), Hashtable)(ResourceText.GetText(-1793908683))))
                            field3 = CStr(CLng(CType(items(i), Hashtable)(ResourceText.GetText(-1793908721))))
                            itemId = CStr(CLng(CType(items(i), Hashtable)(ResourceText.GetText(-1793908735))))
                            ' Already-known items are skipped only in shopping-only mode;
                            ' otherwise they are fetched again and rely on the title check for
                            ' deduplication.
                            If ids.Contains(itemId) AndAlso AT.GetOnlyShopping Then
                                Continue For
                            End If
                            ' The detail request is built from three of the item's ids; the item
                            ' id itself is used later to match sub items.
                            detailJson = ReadUrl(ResourceText.GetText(-1793908714) & field2 & ResourceText.GetText(-1793907752) & field3 & ResourceText.GetText(-1793907796) & field1 & ResourceText.GetText(-1793907808), Nothing, Nothing, Nothing, True, False, Nothing)
                            detailParser = New ResponseParser(detailJson)
                            detailTable = CType(detailParser.Parse(), Hashtable)
                            entries = CType(CType(detailTable(ResourceText.GetText(-1793908615)), Hashtable)(ResourceText.GetText(-1793907828)), ArrayList)
                            If entries Is Nothing Then
                                failCount += 1
                                ' Invoke is synchronous, unlike the BeginInvoke log calls, because
                                ' its return value is needed as progressLine for the next failure
                                ' report.
                                progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793907839) & CStr(failCount) & ResourceText.GetText(-1793907818), progressLine}))
                                Continue For
                            End If
                            For j = 0 To entries.Count - 1
                                Try
                                    subItems = CType(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907871)), ArrayList)
                                    If subItems Is Nothing Then
                                        failCount += 1
                                        progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793907839) & CStr(failCount) & ResourceText.GetText(-1793907818), progressLine}))
                                        Continue For
                                    End If
                                    ' In shopping-only mode, an entry with no sub items yields
                                    ' nothing, so it is counted as a failure instead of falling
                                    ' through to the information branch.
                                    If subItems.Count = 0 AndAlso AT.GetOnlyShopping Then
                                        failCount += 1
                                        progressLine = CInt(Mform.Invoke(New ProgressCallback(AddressOf ReportLineAt), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793907839) & CStr(failCount) & ResourceText.GetText(-1793907818), progressLine}))
                                        Continue For
                                    End If
                                    ' Priced records are built only when sub items exist and
                                    ' information-only mode is off; every other case goes to the
                                    ' information branch in the Else.
                                    If subItems.Count > 0 And Not AT.GetOnlyInfomation Then
                                        For k = 0 To subItems.Count - 1
                                            Try
                                                ' Only the sub item whose id equals the current item
                                                ' id becomes a record; the others in the entry are
                                                ' ignored.
                                                If CType(subItems(k), Hashtable)(ResourceText.GetText(-1793908735)).ToString = itemId Then
                                                    price = CStr(CType(subItems(k), Hashtable)(ResourceText.GetText(-1793907856)))
                                                    ' A non-numeric price becomes 0. In shopping-only
                                                    ' mode the sub item is then skipped, and the warning
                                                    ' is logged only if the flag was not already set.
                                                    If Not IsNumeric(price) Then
                                                        price = "0"
                                                        If result.Task.GetOnlyShopping Then
                                                            If Not _guangPriceWarned Then
                                                                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793907900)})
                                                            End If
                                                            _guangPriceWarned = True
                                                            Continue For
                                                        End If
                                                    End If
                                                    stepIndex = 10
                                                    ' A usable price clears the warning flag, so a later
                                                    ' bad price logs again.
                                                    _guangPriceWarned = False
                                                    If AT.GetPriceRange <> PointF.Empty Then
                                                        ' X is the lower and Y the upper bound; for a range
                                                        ' of (10, 50), a price of 60 skips this sub item.
                                                        If CDbl(price) < AT.GetPriceRange.X OrElse CDbl(price) > AT.GetPriceRange.Y Then
                                                            Continue For
                                                        End If
                                                    End If
                                                    record = New AcquisitionResult.Record
                                                    With record
                                                        .SetNick(CStr(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907921))))
                                                        .SetSendDate(CStr(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907934))))
                                                        ' A non-empty send date is converted through
                                                        ' RevMkTime; otherwise today's short date is used.
                                                        If .GetSendDate IsNot Nothing AndAlso .GetSendDate.Length > 0 Then
                                                            .SetSendDate(RevMkTime(.GetSendDate).ToString)
                                                        Else
                                                            .SetSendDate(Now.ToShortDateString)
                                                        End If
                                                        .SetLink(CStr(CType(subItems(k), Hashtable)(ResourceText.GetText(-1793907917))))
                                                        ' The link is stored raw first and then replaced
                                                        ' with its escape-decoded form.
                                                        .SetLink(DecodeUnicodeEscapes(record.GetLink))
                                                        .SetPicAddress(picFolder)
                                                        .SetPicFtpUrl(AT.GetUploadRules.MediasDir)
                                                        .SetPicUrl(CStr(CType(subItems(k), Hashtable)(ResourceText.GetText(-1793907963))))
                                                        .SetSynopsis(CStr(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907942))))
                                                        .SetTitle(CStr(CType(subItems(k), Hashtable)(ResourceText.GetText(-1793907996))))
                                                        .SetResult(result)
                                                        .SetPrice(CSng(price))
                                                        ' When the rule's tag name matches the configured
                                                        ' value, the tag comes from the rule's own Tags
                                                        ' dictionary, if that key exists. Otherwise the
                                                        ' entry's tag list is joined; a missing list throws
                                                        ' and only this sub item is lost.
                                                        If result.UploadRule.TagName = ResourceText.GetText(-1793914838) Then
                                                            If result.UploadRule.Tags IsNot Nothing AndAlso result.UploadRule.Tags.ContainsKey(ResourceText.GetText(-1793914864)) Then
                                                                .SetTag(result.UploadRule.Tags(ResourceText.GetText(-1793914864)))
                                                            End If
                                                        Else
                                                            tagList = CType(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907976)), ArrayList)
                                                            .SetTag(Join(tagList.ToArray, ResourceText.GetText(-1793891016)))
                                                        End If
                                                    End With
                                                    ' Title is the deduplication key: only a new title
                                                    ' adds the record, records its id for future runs
                                                    ' and logs it.
                                                    If Not titles.Contains(record.GetTitle) Then
                                                        result.Records.Add(record)
                                                        ids.Add(itemId)
                                                        titles.Add(record.GetTitle)
                                                        Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793908018) & record.GetTitle})
                                                    End If
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        Next
                                    Else
                                        ' Reached when there are no sub items or information-only
                                        ' mode is on; nothing is added if shopping-only mode is
                                        ' also set.
                                        If Not AT.GetOnlyShopping Then
                                            infoRecord = New AcquisitionResult.Record
                                            With infoRecord
                                                .SetNick(CStr(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907921))))
                                                .SetSendDate(CStr(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907934))))
                                                If .GetSendDate IsNot Nothing AndAlso .GetSendDate.Length > 0 Then
                                                    .SetSendDate(RevMkTime(.GetSendDate).ToString)
                                                Else
                                                    .SetSendDate(Now.ToShortDateString)
                                                End If
                                                .SetPicAddress(picFolder)
                                                .SetPicFtpUrl(AT.GetUploadRules.MediasDir)
                                                .SetPicUrl(CStr(CType(entries(j), Hashtable)(ResourceText.GetText(-1793908011))))
                                                .SetSynopsis(CStr(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907942))))
                                                ' Information records have no title of their own, so
                                                ' the synopsis doubles as the title, and an empty
                                                ' synopsis leaves the record out below.
                                                .SetTitle(.GetSynopsis)
                                                .SetResult(result)
                                                If result.UploadRule.TagName = ResourceText.GetText(-1793914838) Then
                                                    If result.UploadRule.Tags IsNot Nothing AndAlso result.UploadRule.Tags.ContainsKey(ResourceText.GetText(-1793914864)) Then
                                                        .SetTag(result.UploadRule.Tags(ResourceText.GetText(-1793914864)))
                                                    End If
                                                Else
                                                    tagList2 = CType(CType(entries(j), Hashtable)(ResourceText.GetText(-1793907976)), ArrayList)
                                                    .SetTag(Join(tagList2.ToArray, ResourceText.GetText(-1793891016)))
                                                End If
                                            End With
                                            If infoRecord.GetTitle.Length > 0 AndAlso Not titles.Contains(infoRecord.GetTitle) Then
                                                result.Records.Add(infoRecord)
                                                ids.Add(itemId)
                                                titles.Add(infoRecord.GetTitle)
                                                Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793908018) & infoRecord.GetTitle})
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                                ' Cleared after every entry, so each detail entry can log the
                                ' price warning at most once.
                                _guangPriceWarned = False
                            Next
                        Catch ex As Exception
                        End Try
                    Next
                    ' After a page with items, the loop stops once pageIndex reaches Y*4; for
                    ' example, Y=2 from page 1 fetches request pages 1 to 7. With no limit it
                    ' stops past 400.
                    pageIndex += 1
                    If (AT.GetPage.Y > 0 AndAlso pageIndex >= AT.GetPage.Y * 4) OrElse (AT.GetPage.Y = 0 AndAlso pageIndex > 400) Then
                        Exit Do
                    End If
                End If
            Loop
            ' The id list is written back only when the loop ends normally; an exception that
            ' jumps to the Catch leaves the stored ids unchanged.
            If My.Settings.WebSiteSaveID Then
                AT.WebInterface.SavedIds = ids
            Else
                result.Task.SetCompleteResultId(ids)
            End If
            Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), New Object() {TimeOfDay.TimeOfDay.ToString & ResourceText.GetText(-1793912630) & CStr(AT.Line) & ResourceText.GetText(-1793908060) & CStr(result.Records.Count) & ResourceText.GetText(-1793908085)})
            stepIndex = 14
        Catch ex As Exception
            ' stepIndex reports the last stage reached: 0 to 3 for setup, 10 once any price was
            ' accepted, and 14 after the summary.
            ForwardMessage(ResourceText.GetText(-1793908237) & ex.Message & ResourceText.GetText(-1793908070) & CStr(stepIndex))
        End Try
        Return result
    End Function

#Region "违禁词过滤"
    ''' <summary>
    ''' Converts numeric character references such as "A&amp;#20013;B" into "A", the character with
    ''' code 20013, and "B". The text is split on semicolons, so any semicolon in the input is
    ''' dropped from the output.
    ''' </summary>
    Public Function ConvertUnicode(ByVal StrAscii As String) As String
        Dim TmpStr As String = StrAscii
        ConvertUnicode = String.Empty
        Dim tmpchar() As Char = New Char() {";"c}
        ' The Split call runs before the Try, so StrAscii must not be Nothing.
        Dim T() As String = TmpStr.Split(tmpchar)
        Try
            For i As Integer = 0 To UBound(T)
                If T(i).Contains("&#") Then
                    ' Text before the first ampersand of the piece is kept as-is; everything up to
                    ' the '#' is then discarded.
                    Dim T2() As String = T(i).Split(New Char() {"&"c})
                    If T2(0).Length > 0 Then
                        ConvertUnicode += T2(0)
                    End If
                    T(i) = T(i).Substring(T(i).IndexOf("#") + 1)
                    ' Only a decimal code is converted; a non-numeric remainder, such as a hex
                    ' form, is dropped without output.
                    If IsNumeric(T(i)) Then
                        ConvertUnicode += ChrW(CInt(T(i)))
                    End If
                Else
                    ConvertUnicode += T(i)
                End If
            Next
        Catch ex As Exception
            ' Any failure, such as a code outside ChrW's range, makes the whole result empty
            ' instead of partial.
            ConvertUnicode = String.Empty
        End Try
    End Function
#End Region
End Module

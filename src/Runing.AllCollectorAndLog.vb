' Runs one collection task and keeps the collector's log views. Getdata_All checks the login,
' reads a "|"-separated list of link patterns from the server, downloads each listing page and
' pulls item id and link pairs from it. It then fetches each new item through GetDataFromTbPage
' and returns the records with the updated list of known ids. The log routines share _logLines,
' _logStore, ShowLog, _collector and _logBox: live lines go to _logLines, and SaveLogSession moves
' them into _logStore under a list-box entry. PickTagsForRecord chooses tags for a record that has
' already been collected.
Imports System.Text.RegularExpressions
Partial Public Module Runing
	''' <summary>
	''' 执行一项采集任务
	''' </summary>
	''' <param name="AT">任务参数</param>
	''' <returns>任务结果</returns>
	''' <remarks></remarks>
	Public Function Getdata_All(AT As AcquisitionTask) As AcquisitionResult
		Dim web As 公共.Website = AT.WebInterface
		If web Is Nothing Then web = New 公共.Website(AT.GetUploadRules().Database, String.Empty, Nothing)
		' Without a login the caller gets Nothing, not an empty result, so callers must check for
		' Nothing.
		If web.Login = False Then
			Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 账户未登录!")
			Return Nothing
		End If
		Dim itemLinkPatterns As String = ReadUrl("net.php?types=selectuser", Nothing, Nothing, Nothing, True, False, Nothing)
		If itemLinkPatterns.Length = 0 Then
			Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 没有设置采集规则或用户名，密码!")
			Return Nothing
		End If
		Dim AR As New AcquisitionResult(AT)
		With AR
			.UploadRule = AT.GetUploadRules()
			.CaseName = AT.GetCaseName()
			.Website = AT.GetWebsite()
		End With
		Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 开始处理任务：" & AT.GetCaseName())
		' PickTagsForRecord adds into AR.Tags, so it needs the upload rule to have a tag name;
		' otherwise Tags stays unset.
		If AT.GetUploadRules().TagName.Length > 0 Then
			AR.Tags = New AcquisitionResult.AcquisitionTags
			AR.Tags.TagTitle = AT.GetUploadRules().Typeid
		End If
		Dim buyList As New List(Of String)
		' The known-id list comes from one of two stores, chosen by WebSiteSaveID. The same
		' setting picks the store it is written back to, so the two never mix.
		If My.Settings.WebSiteSaveID Then
			If AT.WebInterface Is Nothing Then AT.WebInterface = New 公共.Website(AT.GetUploadRules().Database, String.Empty, Nothing)
			buyList.AddRange(AT.WebInterface.SaveBuyID.ToArray)
		Else
			buyList.AddRange(AT.GetCompleteResultId().ToArray)
		End If

		Try
			For page = 0 To AT.URLAcquisition.Count - 1
				Try
					Dim Savepic As String = String.Empty
					' The folder is the picture location, plus a separator if it lacks one, plus a
					' date subfolder and a final separator. For example, "pics" gives "pics\" plus
					' today's date as yyyyMMdd plus "\". One system type takes its date format
					' from the upload rule instead. The folder is rebuilt for each page.
					If AT.GetPicLocation().Length > 0 Then
						Savepic = AT.GetPicLocation() & IIf(AT.GetPicLocation().Substring(AT.GetPicLocation().Length - 1, 1) <> IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar, String.Empty) & IIf(AR.UploadRule.SystemType = 公共.Website.SystemType.DedeCMS, PHPDateFormat(AT.GetUploadRules().AddonSavetype, Now), Format(Now, "yyyyMMdd")) & IO.Path.DirectorySeparatorChar
					End If
					Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 开始采集网址：" & AT.URLAcquisition(page))
					Dim pageString As String = web.DownloadWebCode(AT.URLAcquisition(page), String.Empty)

					' In each pattern, group 1 must capture the item link and group 2 its id.
					' Groups 3 and 4 are a second link and id, used only when group 1 is empty.
					Dim regStr() As String = itemLinkPatterns.Split("|")
					Dim linksById As New Dictionary(Of String, String)
					For i = 0 To UBound(regStr)
						Dim mc As MatchCollection = Regex.Matches(pageString, regStr(i))
						For Each m1 As Match In mc
							Dim url As String = m1.Groups(1).Value
							Dim itemid As String = m1.Groups(2).Value
							' A link containing "#" is replaced by the relative form "item/" plus
							' the id.
							If url.Contains("#") Then
								url = "item/" + m1.Groups(2).Value
							Else
								If url.Length > 2 AndAlso url.Substring(0, 2) = "//" Then url = "http:" + url
								If url.Length > 7 AndAlso Not Regex.IsMatch(url, "^\w+://") Then url = "http://" + url
								If url.Length = 0 Then
									' Groups.Count includes group 0, so a pattern with only one
									' capture group gives 2 here and the match is skipped.
									If m1.Groups.Count > 2 Then
										url = m1.Groups(3).Value
										itemid = m1.Groups(4).Value
									Else
										Continue For
									End If
								End If
							End If
							' Ids already collected are skipped. Within one page, the dictionary
							' keeps only the first link found for an id across all patterns.
							If buyList.Contains(itemid) Then Continue For
							If linksById.ContainsKey(itemid) = False Then linksById.Add(itemid, url)
						Next
					Next

					For Each idAndLink In linksById
						' Nothing comes back when the item page could not be read, parsed or
						' yielded no title.
						Dim Record As AcquisitionResult.Record = GetDataFromTbPage(web, idAndLink.Value)

						If Record IsNot Nothing Then
							Record.SetPicAddress(Savepic)
							Record.SetPicFtpUrl(AT.GetUploadRules().MediasDir)
							Record.SetResult(AR)
							Record.SetId(idAndLink.Key)
							Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 获取数据成功：" & Record.GetTitle())
							AR.Records.Add(Record)
							' Adding the id here also stops the same item from being fetched again
							' on a later page of this run.
							buyList.Add(Record.GetId())
						Else
							Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 获取宝贝数据失败：" & idAndLink.Value & " 可能宝贝已下架！")
						End If
					Next
				Catch ex As Exception
					' A page that fails is reported and skipped; the others are still read.
					Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 采集网址出错：" & AT.URLAcquisition(page) & " " & ex.Message)
				End Try
			Next
			' The list is written back to the same store it was read from, also when a page failed.
			If My.Settings.WebSiteSaveID Then
				AT.WebInterface.SaveBuyID = buyList
			Else
				AR.Task.SetCompleteResultId(buyList)
			End If
			Mform.BeginInvoke(New LogCallback(AddressOf ReportLine), TimeOfDay.TimeOfDay.ToString & " #" & AT.Line & " 处理任务列表完成：共" & AR.Records.Count & "个")
		Catch ex As Exception
		End Try
		' An error outside the page loop is swallowed here. The result then holds the records
		' gathered so far, and the id list may not have been written back.
		Return AR
	End Function

	''' <summary>
	''' 获取一个商品的信息
	''' </summary>
	''' <param name="web">任务所用网站COOKIE</param>
	''' <param name="url">商品页面地址</param>
	''' <returns>任务结果中的一条记录</returns>
	''' <remarks></remarks>
	Public Function GetDataFromTbPage(web As 公共.Website, url As String) As AcquisitionResult.Record
		Try
			Dim str As String = web.DownloadWebCode(url, String.Empty)
			' 公共.SetXML turns the page text into an XmlDocument; when it gives Nothing, the item
			' counts as failed.
			Dim html As Xml.XmlDocument = 公共.SetXML(str)
			If html Is Nothing Then
				Return Nothing
			ElseIf html IsNot Nothing Then
				' A "fixed" element selects the first page layout; otherwise the second layout's
				' element names are used.
				Dim is1688 As Boolean = html.SelectSingleNode("//fixed") IsNot Nothing
				Dim nd As New AcquisitionResult.Record
				With nd
					If is1688 Then
						Dim Node As Xml.XmlNode = html.SelectSingleNode("//fixed")
						' Title and nick both come from the offer_id attribute. A record with an
						' empty title is never returned.
						If Node IsNot Nothing Then .SetTitle(Node.Attributes("offer_id").Value.Trim)
						If .GetTitle().Length = 0 Then Return Nothing
						Node = html.SelectSingleNode("//fixed")
						If Node IsNot Nothing Then .SetNick(Node.Attributes("offer_id").Value.Trim)
						.SetSendDate(Now.ToShortDateString)
						.SetLink(url)
						Node = html.SelectSingleNode("//item-sku-image")
						If Node IsNot Nothing Then
							.SetPicUrl(Node.Attributes("fullpath-image").Value.Trim)
							' The picture URL is cut just after its first ".jpg". For example,
							' "img/p.jpg_400x400.jpg" gives "img/p.jpg", since ".jpg" is at index
							' 5 and the cut is at 5+4=9. An address without ".jpg" is kept whole.
							Dim endIndex = .GetPicUrl().IndexOf(".jpg")
							If .GetPicUrl().IndexOf("_.webp") > 0 AndAlso .GetPicUrl().IndexOf("_.webp") < endIndex Then endIndex = .GetPicUrl().IndexOf("_.webp")
							If .GetPicUrl().IndexOf("_.jpg") > 0 AndAlso .GetPicUrl().IndexOf("_.jpg") < endIndex Then endIndex = .GetPicUrl().IndexOf("_.jpg")
							If endIndex >= 0 Then .SetPicUrl(.GetPicUrl().Substring(0, endIndex + 4))
						End If
						.SetSynopsis(.GetTitle())
						Node = html.SelectSingleNode("//sku-price")
						If Node IsNot Nothing Then
							' The first price that IsNumeric accepts is kept. For example,
							' "12.50-18.00" gives "12.50" and "9.9~15" gives "9.9". A cut happens
							' only when the mark is not the first character. Text that stays
							' non-numeric leaves the price unset.
							Dim newprice As String = Node.InnerText.Trim
							If IsNumeric(newprice) Then
								.SetPrice(newprice)
							Else
								If newprice.IndexOf("-") > 0 Then newprice = newprice.Substring(0, newprice.IndexOf("-"))
								If IsNumeric(newprice) Then
									.SetPrice(newprice)
								Else
									If newprice.IndexOf("~") > 0 Then newprice = newprice.Substring(0, newprice.IndexOf("~"))
									If IsNumeric(newprice) Then
										.SetPrice(newprice)
									End If
								End If
							End If
						End If
						Node = html.SelectSingleNode("//fixed-categoryid")
						If Node IsNot Nothing Then
							' The shop link is the categoryid attribute and the shop title is the
							' element text. The shop nick always repeats the record's nick.
							.SetShopLink(Node.Attributes("categoryid").Value.Trim)
							.SetShopTitle(Node.InnerText.Trim)
						End If
						.SetShopNick(.GetNick())
					Else
						Dim Node As Xml.XmlNode = html.SelectSingleNode("//item-sku-image")
						' The title is the text between "产品名称:" and the next ";" in the
						' data-property attribute.
						If Node IsNot Nothing Then .SetTitle(Regex.Match(Node.Attributes("data-property").Value, "产品名称:(.*?);").Groups(1).Value.Trim)
						If .GetTitle().Length = 0 Then Return Nothing
						' The nick is cut from the raw XML text between the calculatedPrice and
						' calculatedSign markers, and is empty when they are absent.
						.SetNick(Regex.Match(html.InnerXml, "calculatedPrice"":""(.+?), ""calculatedSign").Groups(1).Value.Trim)
						.SetSendDate(Now.ToShortDateString)
						.SetLink(url)
						Node = html.SelectSingleNode("//history-price")
						If Node IsNot Nothing Then
							.SetPicUrl(Node.Attributes("data-imgs").Value.Trim)
							Dim endIndex = .GetPicUrl().IndexOf(".jpg")
							If .GetPicUrl().IndexOf("_.webp") > 0 AndAlso .GetPicUrl().IndexOf("_.webp") < endIndex Then endIndex = .GetPicUrl().IndexOf("_.webp")
							If .GetPicUrl().IndexOf("_.jpg") > 0 AndAlso .GetPicUrl().IndexOf("_.jpg") < endIndex Then endIndex = .GetPicUrl().IndexOf("_.jpg")
							If endIndex >= 0 Then .SetPicUrl(.GetPicUrl().Substring(0, endIndex + 4))
						End If
						.SetSynopsis(.GetTitle())
						Node = html.SelectSingleNode("//sku-price")
						If Node IsNot Nothing Then
							Dim newprice As String = Node.InnerText.Trim
							If IsNumeric(newprice) Then
								.SetPrice(newprice)
							Else
								If newprice.IndexOf("-") > 0 Then newprice = newprice.Substring(0, newprice.IndexOf("-"))
								If IsNumeric(newprice) Then
									.SetPrice(newprice)
								Else
									If newprice.IndexOf("~") > 0 Then newprice = newprice.Substring(0, newprice.IndexOf("~"))
									If IsNumeric(newprice) Then
										.SetPrice(newprice)
									End If
								End If
							End If
						End If
						' This layout looks up a differently named category element and takes the
						' shop title from its first child.
						Node = html.SelectSingleNode("//Fixed_Category_ID")
						If Node IsNot Nothing Then
							.SetShopLink(Node.Attributes("categoryid").Value.Trim)
							.SetShopTitle(Node.FirstChild.InnerText.Trim)
						End If
						.SetShopNick(.GetNick())
					End If
				End With
				Return nd
			End If
		Catch
		End Try
		' Any exception, such as a missing attribute, also ends here, so the caller sees it the
		' same way as an unreadable page.
		Return Nothing
	End Function

	''' <summary>
	''' 执行任务
	''' </summary>
	''' <param name="sender">本条执行的状态信息</param>
	''' <param name="I">该项在列表中的索引ID</param>
	''' <returns>如果提交成功将会返回行索引</returns>
	''' <remarks></remarks>
	Public Function ReportTask(sender As String, Optional I As Integer = -1, Optional color As Integer = -16777216) As Integer
		Try
			' A negative index appends the line and returns its new index, so the caller can pass
			' that index back later to rewrite the same line.
			If Not (I < 0 OrElse _logLines.Count < I) Then
				_logLines(I) = sender
				' Lines are always stored, but the text box is redrawn only while the live entry
				' is selected.
				If ShowLog Then _collector.GetLogTextBox().Lines = _logLines.ToArray
			Else
				_logLines.Add(sender)
				I = _logLines.Count - 1
				If ShowLog Then
					_collector.GetLogTextBox().Lines = _logLines.ToArray
					_logBox.SelectionStart = _logBox.TextLength
					_logBox.ScrollToCaret()
				End If
			End If
		Catch ex As Exception
		End Try
		Return I
	End Function
	Public Sub ReportTaskLog(Num As Integer, id As Integer, tstep As String, state As Byte, msg As String)
		Try
			' The state is first recorded on _activeSite. The grid then gets one column per step
			' name, created on first use, and row id must already exist.
			_activeSite.State(Num, id, tstep, state, msg)
			If ShowLog Then
				With _collector.GetLogGrid()
					If .Columns.Contains(tstep) = False Then .Columns.Add(tstep, tstep)
					' The cell shows the message, or the numeric state when no message is given.
					.Rows(id).Cells(tstep).Value = IIf(msg IsNot Nothing, msg, state)
				End With
				_collector.GetLogTextBox().Text = _activeSite.TotalTask.ToString
				_logBox.SelectionStart = _logBox.TextLength
				_logBox.ScrollToCaret()
			End If
		Catch ex As Exception
		End Try
	End Sub
	Private Sub SaveLogSession(e As Boolean, sender As AcquisitionTask)
		If sender IsNot Nothing Then
			If e = False Then
				' Archiving stores the joined live lines under a key of the current time and the
				' task caption, then empties the live log for the next task.
				Dim newtaskname As String = Now & "-" & sender.GetCaption()
				If _logStore.ContainsKey(newtaskname) = False Then _logStore.Add(newtaskname, Join(_logLines.ToArray, vbCrLf))
				_logBox.Clear()
				_logLines.Clear()
				' Index 1 keeps the newest archive directly below the live entry (0 in an empty list).
				_collector.GetLogListBox().Items.Insert(Math.Min(1, _collector.GetLogListBox().Items.Count), newtaskname)
				If _collector.GetLogListBox().Visible = False Then
					_collector.GetToolTip1().ToolTipTitle = "切换显示"
					_collector.GetToolTip1().Show("您可以在这切换要查看的任务", _collector.ParentForm, 5000)
				End If
			Else
				' The live entry is inserted at the top and selected only if it is not already
				' first, so repeated calls do not duplicate it.
				If (_collector.GetLogListBox().Items.Count) = 0 OrElse _collector.GetLogListBox().Items(0) <> "实时全部任务" Then
					_collector.GetLogListBox().Items.Insert(0, "实时全部任务")
					_collector.GetLogListBox().SelectedIndex = 0
				End If
			End If
		End If
	End Sub
	Private Sub OnLogSelectionChanged(sender As Object, e As EventArgs)
		If _collector.GetLogListBox().SelectedIndex >= 0 Then
			' Selecting the live entry only re-enables updates; the box is refilled by the next
			' report. Any other entry shows its archived text.
			If _collector.GetLogListBox().SelectedItem = "实时全部任务" Then
				ShowLog = True
			Else
				ShowLog = False
				_logBox.Text = _logStore(_collector.GetLogListBox().SelectedItem)
			End If
		End If
	End Sub
	Private Sub OnLogDeleteClick(sender As Object, e As EventArgs)
		If _collector.GetLogListBox().SelectedIndex >= 0 Then
			Dim del As String = _collector.GetLogListBox().SelectedItem
			' The live entry has no archive key, so deleting it removes only its list item.
			If _logStore.ContainsKey(del) Then _logStore.Remove(del)
			_collector.GetLogListBox().Items.Remove(del)
		End If
	End Sub
	Private Sub OnLogClearClick(sender As Object, e As EventArgs)
		' This also removes the live entry, which the next SaveLogSession call with True puts
		' back.
		_logStore.Clear()
		_collector.GetLogListBox().Items.Clear()
	End Sub
	Private Function PickTagsForRecord(child As AcquisitionResult.Record) As String
		Dim tagKey As String = child.GetResult().UploadRule.TagName
		Dim wb As String
		' With a special version set and no title, the first 30 characters of the synopsis are
		' matched instead.
		If child.GetResult().UploadRule.SpecialVersionNum > 0 AndAlso child.GetTitle().Length = 0 Then
			wb = IIf(child.GetSynopsis().Length > 30, child.GetSynopsis().Substring(0, 30), child.GetSynopsis())
		Else
			wb = child.GetTitle()
		End If
		Dim fg = AppInfo.TagLib(tagKey).ToArray
		Dim dw As New List(Of String)
		For i = 0 To UBound(fg)
			' The test uses the tag as stored, but the trimmed, non-empty and unique form is what
			' gets kept.
			If wb.Contains(fg(i)) Then
				If dw.Contains(fg(i).Trim) = False AndAlso fg(i).Trim.Length > 0 Then dw.Add(fg(i).Trim)
			End If
		Next
		If dw.Count > 5 Then
			Dim pickedTags As New List(Of String)
			Randomize()
			For i = 0 To 4
				' Int(Count * Rnd()) gives an index from 0 to Count - 1. For example, with 7 tags
				' and Rnd 0.99, Int(6.93) is 6. Removing the picked tag prevents repeats among the
				' five.
				Dim id As Integer = Int((dw.Count - 1 - 0 + 1) * Rnd() + 0)
				pickedTags.Add(dw(id))
				dw.RemoveAt(id)
			Next
			For i = 0 To pickedTags.Count - 1
				child.GetResult().Tags.Add(pickedTags(i), 1)
			Next
			' The returned text is the chosen tags joined by commas, and each is also added to the
			' result's Tags with value 1.
			wb = Join(pickedTags.ToArray, ",")
		Else
			For i = 0 To dw.Count - 1
				child.GetResult().Tags.Add(dw(i), 1)
			Next
			wb = Join(dw.ToArray, ",")
		End If
		Return wb
	End Function

End Module

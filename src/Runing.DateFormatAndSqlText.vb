' Turns a date pattern into text by translating each pattern character through a lookup table into
' codes that VB's Format understands, then formatting the date once with the translated pattern.
' Some table entries are values already computed from the date, wrapped in a delimiter so Format
' copies them as they are. SqlText applies a fixed chain of text replacements. Neither function
' keeps state between calls.
Imports System.Web
Imports System.Security.Cryptography
Partial Public Module Runing
    Public Function PHPDateFormat(ByVal FormatStr As String, ByVal timest As Date) As String
        Dim re As New Dictionary(Of String, String)
        re.Add(StringTable.io(-1793904810), StringTable.io(-1793904850))
        ' Some values equal other keys, as here. This does no harm because translation is a single
        ' pass, and inserted text is never looked up again.
        re.Add(StringTable.io(-1793904857), StringTable.io(-1793904810))
        ' Choose takes the entry at the month's position from 1 to 12. Months four through twelve
        ' share one entry, and all twelve arguments are evaluated on every call.
        re.Add(StringTable.io(-1793904833), Choose(timest.Month, StringTable.io(-1793904841), StringTable.io(-1793904886), StringTable.io(-1793904867), StringTable.io(-1793904880), StringTable.io(-1793904880), StringTable.io(-1793904880), StringTable.io(-1793904880), StringTable.io(-1793904880), StringTable.io(-1793904880), StringTable.io(-1793904880), StringTable.io(-1793904880), StringTable.io(-1793904880)))
        re.Add(StringTable.io(-1793904917), StringTable.io(-1793890968) & DatePart(StringTable.io(-1793911554), timest) & StringTable.io(-1793890968))
        re.Add(StringTable.io(-1793904925), StringTable.io(-1793904901))
        re.Add(StringTable.io(-1793904946), StringTable.io(-1793904954))
        ' With v as the DatePart result, values above 1 become v minus 1 and the rest become v
        ' plus 6. So v = 1 gives 7, and v = 3 gives 2.
        re.Add(StringTable.io(-1793904936), StringTable.io(-1793890968) & IIf(DatePart(StringTable.io(-1793904944), timest) + 6 > 7, DatePart(StringTable.io(-1793904944), timest) - 1, DatePart(StringTable.io(-1793904944), timest) + 6) & StringTable.io(-1793890968))
        ' Only values below 1 are raised by 6 here, so v = 1 gives 0, and v = 3 gives 2.
        re.Add(StringTable.io(-1793904944), StringTable.io(-1793890968) & IIf(DatePart(StringTable.io(-1793904944), timest) - 1 < 0, DatePart(StringTable.io(-1793904944), timest) + 6, DatePart(StringTable.io(-1793904944), timest) - 1) & StringTable.io(-1793890968))
        ' The week number uses DatePart's defaults for the first day of the week and the first
        ' week of the year.
        re.Add(StringTable.io(-1793904984), StringTable.io(-1793890968) & DatePart(DateInterval.WeekOfYear, timest) & StringTable.io(-1793890968))
        re.Add(StringTable.io(-1793904992), StringTable.io(-1793904968))
        re.Add(StringTable.io(-1793904973), StringTable.io(-1793905013))
        re.Add(StringTable.io(-1793904996), StringTable.io(-1793905004))
        re.Add(StringTable.io(-1793905042), StringTable.io(-1793904996))
        re.Add(StringTable.io(-1793910405), StringTable.io(-1793905050))
        re.Add(StringTable.io(-1793911554), StringTable.io(-1793905031))
        ' This value is formatted and lowercased now, and quoted like the others so the final Format
        ' call copies it as it is.
        re.Add(StringTable.io(-1793905038), StringTable.io(-1793890968) & Format(timest, StringTable.io(-1793905078)).ToLower() & StringTable.io(-1793890968))
        re.Add(StringTable.io(-1793905085), StringTable.io(-1793905078))
        re.Add(StringTable.io(-1793905061), StringTable.io(-1793905069))
        re.Add(StringTable.io(-1793905109), StringTable.io(-1793905117))
        re.Add(StringTable.io(-1793905069), StringTable.io(-1793905093))
        re.Add(StringTable.io(-1793905117), StringTable.io(-1793905140))
        re.Add(StringTable.io(-1793905147), StringTable.io(-1793905123))
        re.Add(StringTable.io(-1793913990), StringTable.io(-1793905130))
        Dim formatChars = FormatStr.ToCharArray
        Dim Builder As String = String.Empty
        Dim i As Integer
        For i = 0 To UBound(formatChars)
            ' Each character is looked up as a one-character string, and characters with no entry
            ' are copied unchanged.
            If re.ContainsKey(formatChars(i)) Then
                Builder = Builder + re(formatChars(i))
            Else
                Builder = Builder + formatChars(i)
            End If
        Next
        ' Format reads the whole translated pattern at once, so its codes are taken in VB's date
        ' notation.
        Dim result As String = Format(timest, Builder)
        Return result
    End Function
    ''' <summary>
    ''' Scraped text as the publishers put it into their SQL: the same replacements that titles get.
    ''' </summary>
    Public Function SqlText(ByVal value As String) As String
        ' Nothing gives an empty string rather than an exception.
        If value Is Nothing Then Return String.Empty
        ' The replacements run left to right, each on the previous result, so a later one can
        ' change text an earlier one inserted. Reordering them can change the output.
        Return value.Replace(StringTable.GetString(-1793888212), StringTable.GetString(-1793914212)).Replace(StringTable.GetString(-1793890968), StringTable.GetString(-1793904317)).Replace(StringTable.GetString(-1793893940), StringTable.GetString(-1793893948)).Replace(StringTable.GetString(-1793904300), StringTable.GetString(-1793904340)).Replace(StringTable.GetString(-1793914182), StringTable.GetString(-1793904347)).Replace(StringTable.GetString(-1793914161), StringTable.GetString(-1793904321)).Replace(StringTable.GetString(-1793914122), StringTable.GetString(-1793904335)).Replace(StringTable.GetString(-1793914152), StringTable.GetString(-1793904373)).Replace(StringTable.GetString(-1793904355), StringTable.GetString(-1793904362))
    End Function
End Module

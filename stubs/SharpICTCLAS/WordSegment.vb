' Stand-in for SharpICTCLAS (not served by any registry): the members the program calls,
' WordSegment.InitWordSegment / Segment, WordResult.sWord and SegmentEventArgs. The segmenting
' itself is done by jieba.NET. Like ICTCLAS, each result starts and ends with a sentinel word,
' which the program skips.

Public Class WordResult
    Public sWord As String
End Class

Public Class SegmentEventArgs
    Inherits EventArgs
End Class

Public Class WordSegment
    Public Const SentenceBegin As String = "始##始"
    Public Const SentenceEnd As String = "末##末"

    Private _segmenter As JiebaNet.Segmenter.JiebaSegmenter

    ''' <summary>Loads the dictionary; jieba.NET takes it from its Resources folder.</summary>
    Public Function InitWordSegment(ByVal dictPath As String) As Boolean
        _segmenter = New JiebaNet.Segmenter.JiebaSegmenter()
        Return True
    End Function

    ''' <summary>One result per call: the words of the text between the two sentinels.</summary>
    Public Function Segment(ByVal text As String, ByVal nKind As Integer) As List(Of WordResult())
        Dim words As New List(Of WordResult)
        words.Add(New WordResult With {.sWord = SentenceBegin})
        For Each w As String In _segmenter.Cut(text)
            If w.Trim.Length > 0 Then words.Add(New WordResult With {.sWord = w})
        Next
        words.Add(New WordResult With {.sWord = SentenceEnd})
        Return New List(Of WordResult()) From {words.ToArray}
    End Function
End Class

' Stand-in for the program's hidden string tables (StringTable.GetString / StringTable.io and
' ResourceText.GetText). The real tables hold obfuscated text that is not decoded here: each
' call returns a token made from the id only ("s" or "r", then the id with "-" as "n"), which
' is a valid XML name and file name. It never returns the hidden text.

Public Class StringTable

    Public Shared Function GetString(ByVal id As Integer) As String
        Return "s" & CStr(id).Replace("-", "n")
    End Function

    Public Shared Function io(ByVal id As Integer) As String
        Return GetString(id)
    End Function
End Class

Public Class ResourceText

    Public Shared Function GetText(ByVal id As Integer) As String
        Return "r" & CStr(id).Replace("-", "n")
    End Function
End Class

' Helpers of the tests: a data.xml beside the program, and the program started on a Form1.
Public Module TestSupport

    Public Function StartupPath() As String
        Return Application.StartupPath
    End Function

    Public Sub WriteDataXml(ParamArray sites As String())
        Dim entries = String.Join("", Array.ConvertAll(sites, Function(s) "<DataBase><Caption>" & s & "</Caption><Server>127.0.0.1</Server><CodeName>UTF-8</CodeName><UserName>cms</UserName><Password>cms</Password><DataBase>cms</DataBase><TableName>dede</TableName><Type>0</Type></DataBase>"))
        File.WriteAllText(Path.Combine(StartupPath, "data.xml"), "<Runing><DataBases>" & entries & "</DataBases><DomainNames /><WaterMarkCases /><PicZoomCases /><ThumbnailCases /><BodyCodes /></Runing>")
    End Sub

    Public Function StartProgram() As Form1
        Dim form As New Form1
        form.CreateControl()
        Runing.Mform = form
        Runing.Missions = Nothing
        Runing.Main(form)
        Return form
    End Function
End Module

''' <summary>
''' Files made for the tests, in the formats the viewer reads.
''' </summary>
Friend Module TestFiles

    ''' <summary>
    ''' A text log of the kind DCA, G or T, with one header field and one row.
    ''' </summary>
    Public Function TextLog(ByVal kind As String) As String
        Dim path As String = IO.Path.GetTempFileName
        Dim rows As String = If(kind = "DCA", "Analysis", "Log")
        File.WriteAllText(path, $"[{kind}_Header]{vbLf}Vehicle=AB-123{vbLf}[{kind}_{rows}]{vbLf}Time;Speed{vbLf}08:00;50{vbLf}")
        Return path
    End Function

End Module

Public Class TextLogTests

    <Fact>
    Public Sub TrackingLogShowsHeaderAndRows()
        Dim path As String = IO.Path.GetTempFileName
        File.WriteAllText(path, "[G_Header]" & vbLf & "Vehicle=AB-123" & vbLf & "[G_Log]" & vbLf & "Time;Speed" & vbLf & "08:00;50" & vbLf)
        Using form As New TrackingLog(path)
            Assert.Equal(2, form.TabControl.TabPages.Count)
        End Using
    End Sub

End Class

''' <summary>
''' The viewer started as a user starts it.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Waits up to 30 s for a window of that name on the display, as xwininfo lists them.
    ''' </summary>
    Private Shared Function WindowShown(ByVal name As String) As Boolean
        For i As Integer = 1 To 60
            Dim xwininfo As Process = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim tree As String = xwininfo.StandardOutput.ReadToEnd
            xwininfo.WaitForExit()
            ' xwininfo prints each window name in double quotes, so matching the quotes as well
            ' requires the whole name, not part of a longer one; 60 tries 500 ms apart give the 30
            ' s.
            If tree.Contains("""" & name & """") Then Return True
            Threading.Thread.Sleep(500)
        Next
        Return False
    End Function

    <Fact>
    Public Sub StartOpensCommandLineFilesAndSecondStartHandsOnItsFiles()
        ' The build output, not xunit's shadow copy, which lacks the other assemblies.
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TachoFileViewer.exe")
        ' Standard error is redirected so that, if this first instance has exited, the failure
        ' messages can carry what it wrote.
        Dim first As Process = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" ""{TestFiles.TextLog("G")}""") With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            Assert.True(WindowShown("TrackingLog"), "the first start showed no tracking log" & If(first.HasExited, first.StandardError.ReadToEnd, ""))
            Dim second As Process = Process.Start("mono", $"""{exe}"" ""{TestFiles.TextLog("T")}""")
            Assert.True(second.WaitForExit(30000))
            ' The second start must exit within 30 s while its T log shows up as a TyresLog
            ' window, and the first instance must still be running, so the file was handed on to
            ' it.
            Assert.True(WindowShown("TyresLog"), "the second start's file didn't open" & If(first.HasExited, first.StandardError.ReadToEnd, ""))
            Assert.False(first.HasExited, If(first.HasExited, first.StandardError.ReadToEnd, ""))
        Finally
            If Not first.HasExited Then first.Kill()
        End Try
    End Sub

    <Theory>
    <InlineData(DialogResult.Ignore, False)>
    <InlineData(DialogResult.Abort, True)>
    Public Sub UncaughtExceptionAsksAbortOrIgnore(ByVal answer As DialogResult, ByVal exits As Boolean)
        ' The event arguments start with ExitApplication True; the handler must leave it True on
        ' Abort and turn it False on Ignore.
        Dim e As New ApplicationServices.UnhandledExceptionEventArgs(True, New InvalidOperationException("nothing catches this"))
        Dim handler = GetType(My.MyApplication).GetMethod("MyApplication_UnhandledException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim text As String = ModalDialog.Answer(Sub() handler.Invoke(New My.MyApplication, {Nothing, e}), answer)
        Assert.Contains("nothing catches this", text)
        Assert.Equal(exits, e.ExitApplication)
    End Sub

End Class

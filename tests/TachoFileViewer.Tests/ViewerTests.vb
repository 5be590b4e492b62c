''' <summary>
''' Drives the viewer window through OpenFile as a user would and checks what each outcome shows.
''' Each text log kind must open as its own child form with a File Info tab of header pairs and a
''' tab of rows; unknown, header-only and missing files must give their messages and open nothing;
''' Save As must copy the file; and the viewer's bounds and the last closed child's window state
''' must carry over through the shared settings. Dialogs are answered by ModalDialog, test files
''' come from TestFiles.TextLog, and TabTable reads the table that a tab's grid shows.
''' </summary>
Public Class ViewerTests

    <Theory>
    <InlineData("DCA", GetType(DriverAnalysis), "Analysis")>
    <InlineData("G", GetType(TrackingLog), "Log")>
    <InlineData("T", GetType(TyresLog), "Log")>
    Public Sub TextLogShowsFileInfoAndRows(ByVal kind As String, ByVal window As Type, ByVal rowsTab As String)
        Using viewer As New Viewer
            viewer.Show()
            viewer.OpenFile(TestFiles.TextLog(kind))
            Dim log As ChildForm = Assert.Single(viewer.MdiChildren)
            Assert.IsType(window, log)
            Assert.Equal({"File Info", rowsTab}, log.TabControl.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            ' The header line Vehicle=AB-123 becomes a name and value row, and 08:00;50 is split
            ' at the semicolon under the columns Time and Speed.
            Assert.Equal({"Vehicle", "AB-123"}, TabTable(log, 0).Rows(0).ItemArray)
            Assert.Equal({"08:00", "50"}, TabTable(log, 1).Rows(0).ItemArray)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownAndUnreadableFilesGiveTheirMessages()
        Dim unknown As String = IO.Path.GetTempFileName
        File.WriteAllText(unknown, "hello")
        Dim headerOnly As String = IO.Path.GetTempFileName
        File.WriteAllText(headerOnly, "[T_Header]" & vbLf & "Vehicle=AB-123" & vbLf)
        Dim missing As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString)
        Using viewer As New Viewer
            viewer.Show()
            Assert.Contains(String.Format(My.Resources.FileTypeNotRecognised, unknown), ModalDialog.Answer(Sub() viewer.OpenFile(unknown), DialogResult.OK))
            ' A T file with a header but no rows section is recognised yet unreadable, unlike the
            ' plain text above, which is not recognised at all.
            Assert.Contains(String.Format(My.Resources.FileReadError, headerOnly), ModalDialog.Answer(Sub() viewer.OpenFile(headerOnly), DialogResult.OK))
            Assert.Contains(String.Format(My.Resources.FileReadError, missing), ModalDialog.Answer(Sub() viewer.OpenFile(missing), DialogResult.OK))
            Assert.Empty(viewer.MdiChildren)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsCopiesTheFile()
        Dim log As String = TestFiles.TextLog("DCA")
        Dim target As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".txt")
        Using viewer As New Viewer
            viewer.Show()
            viewer.OpenFile(log)
            Dim child As ChildForm = viewer.MdiChildren.Single
            ModalDialog.Answer(Sub() child.SaveAsToolStripMenuItem.PerformClick(), ModalDialog.SaveTo(target))
            Assert.Equal(File.ReadAllText(log), File.ReadAllText(target))
        End Using
    End Sub

    ''' <summary>
    ''' The viewer's bounds and the state of the last child window closed are kept for the next.
    ''' </summary>
    <Fact>
    Public Sub ViewerKeepsItsBoundsAndTheLastChildWindowsState()
        ' Default is shared by every test, so it is reset in Finally for the tests that follow.
        Dim settings As My.MySettings = My.MySettings.Default
        Try
            Using viewer As New Viewer
                viewer.Show()
                viewer.Bounds = New Rectangle(40, 30, 700, 500)
                Assert.False(viewer.mnuWindow.Enabled)
                viewer.OpenFile(TestFiles.TextLog("G"))
                Assert.True(viewer.mnuWindow.Enabled)
                viewer.MdiChildren(0).WindowState = FormWindowState.Maximized
                viewer.MdiChildren(0).Close()
                Assert.False(viewer.mnuWindow.Enabled)
                ' Closing the maximized child stores its state, and the next child opens maximized
                ' from it.
                Assert.Equal(FormWindowState.Maximized, settings.ChildWindowState)
                viewer.OpenFile(TestFiles.TextLog("T"))
                Assert.Equal(FormWindowState.Maximized, viewer.MdiChildren(0).WindowState)
                ' Closing the viewer stores its size and location, which a new viewer then takes.
                viewer.Close()
            End Using
            Assert.Equal(New Size(700, 500), settings.ViewerSize)
            Assert.Equal(New Point(40, 30), settings.ViewerLocation)
            Using viewer As New Viewer
                viewer.Show()
                Assert.Equal(New Rectangle(40, 30, 700, 500), viewer.Bounds)
            End Using
        Finally
            settings.Reset()
        End Try
    End Sub

    Private Function TabTable(ByVal form As ChildForm, ByVal index As Integer) As DataTable
        Dim grid As DataGrid = form.TabControl.TabPages(index).Controls.OfType(Of DataGrid).Single
        Return DirectCast(grid.DataSource, DataSet).Tables(grid.DataMember)
    End Function

End Class

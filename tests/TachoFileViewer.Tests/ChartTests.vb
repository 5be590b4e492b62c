Imports System.Drawing.Printing

Public Class ChartTests

    ''' <summary>
    ''' A square 1440 x 1180 chart scan with a red mark at the top left of its back field.
    ''' </summary>
    Private Shared Function SquareScan() As String
        Dim path As String = IO.Path.GetTempFileName & ".png"
        Using scan As New Bitmap(1440, 1180)
            Using g As Graphics = Graphics.FromImage(scan)
                g.Clear(Color.White)
                ' The mark covers x 720 to 739 and y 460 to 479; with the trace strip 1440 x 460
                ' and the back field 720 x 720, back pixel (5, 5) is red only if that field starts
                ' at (720, 460).
                g.FillRectangle(Brushes.Red, 720, 460, 20, 20)
            End Using
            scan.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    Private Shared Function OpenChart(ByVal viewer As Viewer, ByVal path As String) As TachoChart
        viewer.Show()
        viewer.OpenFile(path)
        Return Assert.IsType(Of TachoChart)(viewer.MdiChildren.Single)
    End Function

    <Fact>
    Public Sub ChartScanShowsItsFieldsZoomsRotatesAndSavesAs()
        Dim scan As String = SquareScan()
        Using viewer As New Viewer
            Dim chart As TachoChart = OpenChart(viewer, scan)
            Assert.Equal(New Size(1440, 460), chart.picTrace.Image.Size)
            Assert.Equal(New Size(720, 720), chart.picBack.Image.Size)
            Assert.Equal(New Size(720, 720), chart.picCentrefield.Image.Size)
            ' The trace tab is shown first and offers no rotation; selecting the back tab makes
            ' rotation available.
            Assert.False(chart.Rotate90.Available)

            chart.Zoom50.PerformClick()
            ' Zoom 50% halves both sides of the trace: 1440 x 460 becomes 720 x 230.
            Assert.Equal(New Size(720, 230), chart.picTrace.Image.Size)

            chart.TabControl1.SelectedTab = chart.TabBack
            Assert.True(chart.Rotate90.Available)
            Dim back As Bitmap = chart.picBack.Image
            Assert.Equal(Color.Red.ToArgb, back.GetPixel(5, 5).ToArgb)
            chart.Rotate90.PerformClick()
            back = chart.picBack.Image
            ' A clockwise quarter turn of a 720 x 720 image sends (x, y) to (719 - y, x), so the
            ' mark's pixel (5, 5) lands at (714, 5) and the old corner is left without red.
            Assert.Equal(Color.Red.ToArgb, back.GetPixel(714, 5).ToArgb)
            Assert.NotEqual(Color.Red.ToArgb, back.GetPixel(5, 5).ToArgb)

            Dim target As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".png")
            ' The saved file must equal the scan byte for byte, so Save As copies the opened file
            ' rather than writing the zoomed or rotated images.
            ModalDialog.Answer(Sub() chart.SaveAsToolStripMenuItem.PerformClick(), ModalDialog.SaveTo(target))
            Assert.Equal(File.ReadAllBytes(scan), File.ReadAllBytes(target))
        End Using
    End Sub

    <Fact>
    Public Sub ChartPrintPreviewDrawsThePageAndPrintSendsItToThePrinter()
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim started As Date = Date.Now.AddSeconds(-1)
        Using viewer As New Viewer
            Dim chart As TachoChart = OpenChart(viewer, SquareScan())
            Dim pages As Integer = 0
            Dim document As PrintDocument = GetType(TachoChart).GetProperty("PrintDocument", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(chart)
            AddHandler document.PrintPage, Sub() pages += 1

            ModalDialog.Answer(Sub() chart.PreviewToolStripMenuItem.PerformClick(),
                Function(preview)
                    ' Returning False keeps the 50 ms polling going until the preview has drawn
                    ' its page, so the preview is closed only after PrintPage was raised.
                    If pages = 0 Then Return False
                    preview.Close()
                    Return True
                End Function)
            Assert.Equal(1, pages)

            ModalDialog.Answer(Sub() chart.PrintToolStripMenuItem.PerformClick(), DialogResult.OK)
            Assert.Equal(2, pages)
            For i As Integer = 1 To 60
                ' Up to 60 tries 500 ms apart wait for a file in the PDF folder under HOME that is
                ' newer than the start; the start is set a second early so a file written in the
                ' same second still counts.
                If Directory.Exists(folder) AndAlso Directory.GetFiles(folder).Any(Function(f) File.GetLastWriteTime(f) > started) Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.True(Directory.GetFiles(folder).Any(Function(f) File.GetLastWriteTime(f) > started), "no PDF came out of the printer")
        End Using
    End Sub

End Class

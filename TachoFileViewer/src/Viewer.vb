Imports System.IO

Namespace TachoFileViewer
''' <summary>
''' The main window: an MDI container with a child window for each file opened.
''' </summary>
Public Class Viewer

    ''' <summary>
    ''' A file with any of these extensions opens as a chart, judged by its extension alone and
    ''' without reading its bytes.
    ''' </summary>
    Private Shared ReadOnly ChartExtensions As String() = {".bmp", ".gif", ".jpg", ".jpeg", ".png", ".tif", ".tiff"}

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Me.Icon = My.Resources.App

        '############ Restoring the size, position and state the viewer had when it last closed
        If Not My.Settings.ViewerSize.IsEmpty Then Me.Size = My.Settings.ViewerSize
        If Not My.Settings.ViewerLocation.IsEmpty Then
            ' Without Manual, Windows places the form itself and the saved Location is ignored.
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = My.Settings.ViewerLocation
        End If
        Me.WindowState = My.Settings.ViewerWindowState

        '############ Opening the files named on the command line of the application's own start
        If Me Is My.Application.ApplicationContext.MainForm Then
            ' Only the application's main form opens the command-line files, so other Viewer
            ' instances do not open them again.
            For Each arg As String In My.Application.CommandLineArgs
                OpenFile(arg)
            Next
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' If a handler cancelled the close, nothing is saved.
        If e.Cancel Then Return
        ' A minimised viewer is saved as normal, so it doesn't start minimised.
        My.Settings.ViewerWindowState = If(Me.WindowState = FormWindowState.Maximized, FormWindowState.Maximized, FormWindowState.Normal)
        ' When the window is maximised or minimised, RestoreBounds gives the normal-state size and
        ' position, so restoring un-maximises to sensible bounds.
        Dim bounds As Rectangle = If(Me.WindowState = FormWindowState.Normal, Me.Bounds, Me.RestoreBounds)
        My.Settings.ViewerSize = bounds.Size
        My.Settings.ViewerLocation = bounds.Location
    End Sub

    ''' <summary>
    ''' Opens a file in the child window that fits its kind.
    ''' </summary>
    Public Sub OpenFile(ByVal path As String)
        Dim child As Form
        Try
            ' Any failure while sniffing or decoding becomes the read-error message, and no child
            ' is shown.
            child = CreateChild(path)
        Catch ex As Exception
            MessageBox.Show(Me, String.Format(My.Resources.FileReadError, path), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        If child Is Nothing Then
            MessageBox.Show(Me, String.Format(My.Resources.FileTypeNotRecognised, path), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        child.MdiParent = Me
        ' Every child starts in the window state saved in the settings.
        child.WindowState = My.Settings.ChildWindowState
        child.Show()
        ' The Window menu stays disabled until the first child opens.
        mnuWindow.Enabled = True
    End Sub

    ''' <summary>
    ''' Creates the child window for the file, or Nothing when its kind isn't recognised.
    ''' </summary>
    Private Function CreateChild(ByVal path As String) As Form
        If ChartExtensions.Contains(IO.Path.GetExtension(path).ToLowerInvariant) Then
            Return New TachoChart(path)
        End If
        ' Sixteen bytes cover the longest marker, "[DCA_Header]" at 12 bytes, after a 3-byte UTF-8
        ' byte order mark: 15 in all.
        Dim head(15) As Byte
        Dim count As Integer
        Using stream As FileStream = File.OpenRead(path)
            ' Read may return fewer than 16 bytes, so only count bytes are decoded. The binary
            ' cases check count so that unread zero bytes cannot match.
            count = stream.Read(head, 0, head.Length)
        End Using
        ' GetString keeps a byte order mark as U+FEFF, so it is trimmed before the markers are
        ' compared.
        Dim text As String = System.Text.Encoding.UTF8.GetString(head, 0, count).TrimStart(ChrW(&HFEFF))
        ' The first true case wins, so the text markers are tested before the binary signatures.
        Select Case True
            Case text.StartsWith("[DCA_Header]")
                Return New DriverAnalysis(path)
            Case text.StartsWith("[G_Header]")
                Return New TrackingLog(path)
            Case text.StartsWith("[T_Header]")
                Return New TyresLog(path)
            ' This matches a card download whose first element is file 0002 of type 0, as the
            ' tests build it.
            Case count >= 3 AndAlso head(0) = 0 AndAlso head(1) = 2 AndAlso head(2) = 0
                Return New TachographCard(path)
            Case count >= 1 AndAlso head(0) = &H76
                Return New VehicleUnit(path)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' One handler serves every menu item, and the identity of the sender selects the action.
    ''' </summary>
    Private Sub mnu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpen.Click, mnuExit.Click, mnuCascade.Click, mnuTileHorizontal.Click, mnuTileVertical.Click
        Select Case True
            Case sender Is mnuOpen
                If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
                    ' Files are opened one at a time, so a failing file shows its own message and
                    ' the others still open.
                    For Each filename As String In OpenFileDialog.FileNames
                        OpenFile(filename)
                    Next
                End If
            Case sender Is mnuExit
                Me.Close()
            Case sender Is mnuCascade
                Me.LayoutMdi(MdiLayout.Cascade)
            Case sender Is mnuTileHorizontal
                Me.LayoutMdi(MdiLayout.TileHorizontal)
            Case sender Is mnuTileVertical
                Me.LayoutMdi(MdiLayout.TileVertical)
        End Select
    End Sub

End Class
End Namespace

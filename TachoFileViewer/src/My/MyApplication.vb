' Handles application-wide events: it applies the saved UI language at startup, hands the file
' arguments of a later launch to the already running viewer, and lets the user choose whether an
' unhandled exception ends the program.
Imports System.Threading
Namespace My
Partial Class MyApplication

    Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        Thread.CurrentThread.CurrentUICulture = My.Settings.Language
    End Sub

    Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        ' A minimized window is brought back to its saved state so that Activate actually shows
        ' it.
        If My.Forms.Viewer.WindowState = FormWindowState.Minimized Then
            My.Forms.Viewer.WindowState = My.Settings.ViewerWindowState
        End If
        My.Forms.Viewer.Activate()
        ' Pending window messages are processed first, so the viewer is redrawn before the files
        ' load.
        My.Application.DoEvents()
        For Each arg As String In e.CommandLine
            My.Forms.Viewer.OpenFile(arg)
        Next
    End Sub

    Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        Dim result As Valnenix.MessageBox.ExceptionMessageBoxDialogResult
        Dim emb As New Valnenix.MessageBox.ExceptionMessageBox(e.Exception, Valnenix.MessageBox.ExceptionMessageBoxButtons.AbortIgnore)
        result = emb.Show(Nothing)
        ' Abort ends the application and Ignore keeps it running; any other result leaves
        ' ExitApplication unchanged.
        Select Case result
            Case Valnenix.MessageBox.ExceptionMessageBoxDialogResult.Ignore
                e.ExitApplication = False
            Case Valnenix.MessageBox.ExceptionMessageBoxDialogResult.Abort
                e.ExitApplication = True
        End Select
    End Sub
End Class
End Namespace

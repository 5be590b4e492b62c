Namespace TachoFileViewer
Public Class HexDisplay

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)

        ' The form must be an MDI child of a Viewer.
        Dim parentForm = CType(Me.MdiParent, Viewer)

        '############# Disable the window menu when the last child window closes
        If Not parentForm.MdiChildren.Any(Function(f) f IsNot Me) Then
            ' This form may still be counted here, so it is left out: no other child means it is
            ' the last.
            parentForm.mnuWindow.Enabled = False
        End If

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Me.Icon = My.Resources.App
        ObveRix.Utilities.FontHelper.UseMonospacedFont(Me.Controls)

    End Sub

    Private Sub menuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuClose.Click
        Me.Close()
    End Sub

End Class
End Namespace

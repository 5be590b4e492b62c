Namespace TachoFileViewer
Public Class HexDisplay

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)

        ' The form must be an MDI child of a Viewer.
        Dim parentForm = CType(Me.MdiParent, Viewer)

        '############# Disable the window menu when the last child window closes
        If parentForm.MdiChildren.Length = 1 Then
            ' This form is still counted here, so Length = 1 means it is the last child.
            parentForm.mnuWindow.Enabled = False
        End If

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Me.Icon = My.Resources.App
        ObveRix.Utilities.FontHelper.UseMonospacedFont(Me.Controls)

    End Sub

End Class
End Namespace

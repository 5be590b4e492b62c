' Wraps PictureBox1 so callers set its image and size mode through properties that keep a local
' copy in step.
Namespace TachoFileViewer
Public Class ScrollablePictureBox

    Public Property Image() As Drawing.Image
        Get
            Return Me._Image
        End Get
        Set(ByVal value As Drawing.Image)
            ' Each setter stores the value and passes it on to PictureBox1, so the getter returns
            ' what the control shows.
            Me._Image = value
            Me.PictureBox1.Image = value
        End Set
    End Property
    Private _Image As Drawing.Image
    Public Property SizeMode() As PictureBoxSizeMode
        Get
            Return Me._SizeMode
        End Get
        Set(ByVal value As PictureBoxSizeMode)
            Me._SizeMode = value
            Me.PictureBox1.SizeMode = value
        End Set
    End Property
    Private _SizeMode As PictureBoxSizeMode

End Class
End Namespace

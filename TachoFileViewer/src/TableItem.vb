Namespace TachoFileViewer
''' <summary>
''' A grid cell: the grid shows its Text, and ChildForm shows its Code as the cell's tooltip.
''' </summary>
Public Class TableItem

    Public Sub New(ByVal text As String, Optional ByVal code As String = "")
        Me.Text = text
        Me.Code = code
    End Sub

    Public Property Text() As String

    Public Property Code() As String

    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
End Namespace

Namespace TachoFileViewer
Public Class TrackingLog
    Inherits TachoFileViewer.ChildForm

    Public Sub New(ByVal filename As String)
        MyBase.New(filename)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TabControl.TabPages.Remove(Me.tabFileContents)
        LoadData(filename)

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Me.Icon = My.Resources.Document
    End Sub

    Private Sub LoadData(ByVal FileName As String)

        ' ds is replaced by the DataSet read from the file. It must contain G_Header and G_Log for
        ' the tabs below.
        ds = BinaryFunctions.G_ReadFile(FileName)
        AddDisplayTab("G_Header", "File Info")
        AddDisplayTab("G_Log", "Log")

    End Sub

End Class
End Namespace

Namespace TachoFileViewer
Public Class TyresLog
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

        ' ds is replaced by the DataSet read from the file. It must contain T_Header and T_Log for
        ' the tabs below.
        ds = BinaryFunctions.T_ReadFile(FileName)
        AddDisplayTab("T_Header", "File Info")
        AddDisplayTab("T_Log", "Log")

    End Sub

End Class
End Namespace

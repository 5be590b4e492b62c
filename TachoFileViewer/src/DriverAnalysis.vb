' Shows a file read by BinaryFunctions.DCA_ReadFile as a child window, loading the dataset at
' construction and giving it its own icon on load.
Namespace TachoFileViewer
Partial Public Class DriverAnalysis

#Region " Class Level Variables "
#End Region

#Region " Constructor "
    Public Sub New(ByVal filename As String)
        MyBase.New(filename)

        Me.InitializeComponent()

        ' Only the tabs added by LoadData are shown.
        Me.TabControl.TabPages.Remove(Me.tabFileContents)

        ' Runs after InitializeComponent, since AddDisplayTab adds pages to TabControl.
        LoadData(filename)
    End Sub

#End Region

#Region " Overrides "
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Set after the base OnLoad, which assigns the App icon, so this icon replaces it.
        Me.Icon = My.Resources.DriverAnalysis
    End Sub
#End Region

#Region " DataSets and Tables "

#End Region

#Region " Class Events "
#End Region

#Region " Public Events "
#End Region

#Region " Interfaces "
#End Region

#Region "Private Methods"
    Private Sub LoadData(ByVal FileName As String)

        '############ Loading the DataSet
        ds = BinaryFunctions.DCA_ReadFile(FileName)

        ' Tabs follow the dataset load because each grid binds to ds by table name.
        AddDisplayTab("DCA_Header", "File Info")
        AddDisplayTab("DCA_Analysis", "Analysis")

    End Sub
#End Region

End Class
End Namespace

Namespace TachoFileViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HexDisplay
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents menuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents menuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtHex As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HexDisplay))
        Me.txtHex = New System.Windows.Forms.TextBox
        Me.menuMain = New System.Windows.Forms.MenuStrip
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.menuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.menuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtHex
        '
        resources.ApplyResources(Me.txtHex, "txtHex")
        Me.txtHex.Name = "txtHex"
        '
        'menuMain
        '
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile})
        resources.ApplyResources(Me.menuMain, "menuMain")
        Me.menuMain.Name = "menuMain"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuClose})
        Me.menuFile.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.menuFile.Name = "menuFile"
        resources.ApplyResources(Me.menuFile, "menuFile")
        '
        'menuClose
        '
        Me.menuClose.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.menuClose.MergeIndex = 1
        Me.menuClose.Name = "menuClose"
        resources.ApplyResources(Me.menuClose, "menuClose")
        '
        'HexDisplay
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.menuMain)
        Me.Controls.Add(Me.txtHex)
        Me.MainMenuStrip = Me.menuMain
        Me.Name = "HexDisplay"
        Me.menuMain.ResumeLayout(False)
        Me.menuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace

Namespace TachoFileViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TachoChart
	Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents grdDayInformation As System.Windows.Forms.DataGrid
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents tabDayInformation As System.Windows.Forms.TabPage
    Friend WithEvents ZoomContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Zoom100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabCenter As System.Windows.Forms.TabPage
    Friend WithEvents Rotate90 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate270 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabBack As System.Windows.Forms.TabPage
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents menuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TabFront As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator As System.Windows.Forms.ToolStripSeparator

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TachoChart))
        Me.TabFront = New System.Windows.Forms.TabPage()
        Me.picTrace = New TachoFileViewer.ScrollablePictureBox()
        Me.ZoomContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Rotate90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Rotate270 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.Zoom200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom150 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabBack = New System.Windows.Forms.TabPage()
        Me.picBack = New TachoFileViewer.ScrollablePictureBox()
        Me.TabCenter = New System.Windows.Forms.TabPage()
        Me.picCentrefield = New TachoFileViewer.ScrollablePictureBox()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.TabFront.SuspendLayout()
        Me.ZoomContextMenuStrip.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabBack.SuspendLayout()
        Me.TabCenter.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabFront
        '
        Me.TabFront.BackColor = System.Drawing.Color.White
        Me.TabFront.Controls.Add(Me.picTrace)
        resources.ApplyResources(Me.TabFront, "TabFront")
        Me.TabFront.Name = "TabFront"
        '
        'picTrace
        '
        Me.picTrace.ContextMenuStrip = Me.ZoomContextMenuStrip
        resources.ApplyResources(Me.picTrace, "picTrace")
        Me.picTrace.Image = Nothing
        Me.picTrace.Name = "picTrace"
        Me.picTrace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        '
        'ZoomContextMenuStrip
        '
        Me.ZoomContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Rotate90, Me.Rotate270, Me.ToolStripSeparator, Me.Zoom200, Me.Zoom150, Me.Zoom100, Me.Zoom75, Me.Zoom50, Me.Zoom25, Me.Zoom10})
        Me.ZoomContextMenuStrip.Name = "ZoomMenu"
        resources.ApplyResources(Me.ZoomContextMenuStrip, "ZoomContextMenuStrip")
        '
        'Rotate90
        '
        Me.Rotate90.Image = My.Resources.Resources.Rotate090
        resources.ApplyResources(Me.Rotate90, "Rotate90")
        Me.Rotate90.Name = "Rotate90"
        '
        'Rotate270
        '
        Me.Rotate270.Image = My.Resources.Resources.Rotate270
        resources.ApplyResources(Me.Rotate270, "Rotate270")
        Me.Rotate270.Name = "Rotate270"
        '
        'ToolStripSeparator
        '
        Me.ToolStripSeparator.Name = "ToolStripSeparator"
        resources.ApplyResources(Me.ToolStripSeparator, "ToolStripSeparator")
        '
        'Zoom200
        '
        Me.Zoom200.Name = "Zoom200"
        resources.ApplyResources(Me.Zoom200, "Zoom200")
        '
        'Zoom150
        '
        Me.Zoom150.Name = "Zoom150"
        resources.ApplyResources(Me.Zoom150, "Zoom150")
        '
        'Zoom100
        '
        Me.Zoom100.Name = "Zoom100"
        resources.ApplyResources(Me.Zoom100, "Zoom100")
        '
        'Zoom75
        '
        Me.Zoom75.Name = "Zoom75"
        resources.ApplyResources(Me.Zoom75, "Zoom75")
        '
        'Zoom50
        '
        Me.Zoom50.Name = "Zoom50"
        resources.ApplyResources(Me.Zoom50, "Zoom50")
        '
        'Zoom25
        '
        Me.Zoom25.Name = "Zoom25"
        resources.ApplyResources(Me.Zoom25, "Zoom25")
        '
        'Zoom10
        '
        Me.Zoom10.Name = "Zoom10"
        resources.ApplyResources(Me.Zoom10, "Zoom10")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabFront)
        Me.TabControl1.Controls.Add(Me.TabBack)
        Me.TabControl1.Controls.Add(Me.TabCenter)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabBack
        '
        Me.TabBack.BackColor = System.Drawing.Color.White
        Me.TabBack.Controls.Add(Me.picBack)
        resources.ApplyResources(Me.TabBack, "TabBack")
        Me.TabBack.Name = "TabBack"
        '
        'picBack
        '
        Me.picBack.ContextMenuStrip = Me.ZoomContextMenuStrip
        resources.ApplyResources(Me.picBack, "picBack")
        Me.picBack.Image = Nothing
        Me.picBack.Name = "picBack"
        Me.picBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        '
        'TabCenter
        '
        Me.TabCenter.BackColor = System.Drawing.Color.White
        Me.TabCenter.Controls.Add(Me.picCentrefield)
        resources.ApplyResources(Me.TabCenter, "TabCenter")
        Me.TabCenter.Name = "TabCenter"
        '
        'picCentrefield
        '
        Me.picCentrefield.ContextMenuStrip = Me.ZoomContextMenuStrip
        resources.ApplyResources(Me.picCentrefield, "picCentrefield")
        Me.picCentrefield.Image = Nothing
        Me.picCentrefield.Name = "picCentrefield"
        Me.picCentrefield.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile})
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.Name = "MenuStrip"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem, Me.ToolStripSeparator1, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator2, Me.PreviewToolStripMenuItem, Me.PrintToolStripMenuItem})
        Me.menuFile.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.menuFile.Name = "menuFile"
        resources.ApplyResources(Me.menuFile, "menuFile")
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.CloseToolStripMenuItem.MergeIndex = 1
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator1.MergeIndex = 2
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'SaveAsToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        Me.SaveAsToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.SaveAsToolStripMenuItem.MergeIndex = 3
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator2.MergeIndex = 4
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'PreviewToolStripMenuItem
        '
        resources.ApplyResources(Me.PreviewToolStripMenuItem, "PreviewToolStripMenuItem")
        Me.PreviewToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.PreviewToolStripMenuItem.MergeIndex = 5
        Me.PreviewToolStripMenuItem.Name = "PreviewToolStripMenuItem"
        '
        'PrintToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.PrintToolStripMenuItem.MergeIndex = 6
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        '
        'SaveFileDialog
        '
        resources.ApplyResources(Me.SaveFileDialog, "SaveFileDialog")
        '
        'PrintPreviewDialog
        '
        resources.ApplyResources(Me.PrintPreviewDialog, "PrintPreviewDialog")
        Me.PrintPreviewDialog.Document = Me.PrintDocument
        Me.PrintPreviewDialog.Name = "PrintPreviewDialog"
        '
        'PrintDialog
        '
        Me.PrintDialog.AllowPrintToFile = False
        Me.PrintDialog.Document = Me.PrintDocument
        Me.PrintDialog.UseEXDialog = True
        '
        'TachoChart
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.TabControl1)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "TachoChart"
        Me.TabFront.ResumeLayout(False)
        Me.ZoomContextMenuStrip.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabBack.ResumeLayout(False)
        Me.TabCenter.ResumeLayout(False)
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents picTrace As TachoFileViewer.ScrollablePictureBox
    Friend WithEvents picBack As TachoFileViewer.ScrollablePictureBox
    Friend WithEvents picCentrefield As TachoFileViewer.ScrollablePictureBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Private WithEvents PrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Private WithEvents PrintDialog As System.Windows.Forms.PrintDialog
End Class
End Namespace

Namespace TachoFileViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TachographCard
    Inherits TachoFileViewer.ChildForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabActivity = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grdDriverActivityData = New System.Windows.Forms.DataGrid()
        Me.grdActivityChangeData = New System.Windows.Forms.DataGrid()
        Me.TabControl.SuspendLayout()
        CType(Me.grdFileTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabActivity.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.grdDriverActivityData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdActivityChangeData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabActivity)
        Me.TabControl.Size = New System.Drawing.Size(600, 357)
        Me.TabControl.Controls.SetChildIndex(Me.tabActivity, 0)
        '
        'grdFileTable
        '
        Me.grdFileTable.Size = New System.Drawing.Size(580, 319)
        '
        'tabActivity
        '
        Me.tabActivity.Controls.Add(Me.SplitContainer1)
        Me.tabActivity.Location = New System.Drawing.Point(4, 22)
        Me.tabActivity.Name = "tabActivity"
        Me.tabActivity.Padding = New System.Windows.Forms.Padding(6)
        Me.tabActivity.Size = New System.Drawing.Size(592, 331)
        Me.tabActivity.TabIndex = 1
        Me.tabActivity.Text = "Driver Activity Data"
        Me.tabActivity.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 6)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdDriverActivityData)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grdActivityChangeData)
        Me.SplitContainer1.Size = New System.Drawing.Size(580, 319)
        Me.SplitContainer1.SplitterDistance = 145
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'grdDriverActivityData
        '
        Me.grdDriverActivityData.AllowSorting = False
        Me.grdDriverActivityData.CaptionText = "Driver Activity Data"
        Me.grdDriverActivityData.DataMember = ""
        Me.grdDriverActivityData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDriverActivityData.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDriverActivityData.Location = New System.Drawing.Point(0, 0)
        Me.grdDriverActivityData.Name = "grdDriverActivityData"
        Me.grdDriverActivityData.ReadOnly = True
        Me.grdDriverActivityData.Size = New System.Drawing.Size(580, 145)
        Me.grdDriverActivityData.TabIndex = 3
        '
        'grdActivityChangeData
        '
        Me.grdActivityChangeData.AllowSorting = False
        Me.grdActivityChangeData.CaptionText = "Activity Change Data"
        Me.grdActivityChangeData.DataMember = ""
        Me.grdActivityChangeData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdActivityChangeData.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdActivityChangeData.Location = New System.Drawing.Point(0, 0)
        Me.grdActivityChangeData.Name = "grdActivityChangeData"
        Me.grdActivityChangeData.ReadOnly = True
        Me.grdActivityChangeData.Size = New System.Drawing.Size(580, 170)
        Me.grdActivityChangeData.TabIndex = 1
        '
        'TachographCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(612, 393)
        Me.Name = "TachographCard"
        Me.Text = "Tachograph Card - {0}"
        Me.TabControl.ResumeLayout(False)
        CType(Me.grdFileTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabActivity.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.grdDriverActivityData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdActivityChangeData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tabActivity As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents grdActivityChangeData As System.Windows.Forms.DataGrid
    Friend WithEvents grdDriverActivityData As System.Windows.Forms.DataGrid

End Class
End Namespace

Namespace TachoFileViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VehicleUnit
    Inherits ChildForm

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
        Me.tabDayInformation = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grdDayInformation = New System.Windows.Forms.DataGrid()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabControl.SuspendLayout()
        CType(Me.grdFileTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDayInformation.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.grdDayInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabDayInformation)
        Me.TabControl.Size = New System.Drawing.Size(600, 357)
        Me.TabControl.Controls.SetChildIndex(Me.tabDayInformation, 0)
        '
        'grdFileTable
        '
        Me.grdFileTable.Size = New System.Drawing.Size(580, 319)
        '
        'tabDayInformation
        '
        Me.tabDayInformation.Controls.Add(Me.SplitContainer1)
        Me.tabDayInformation.Location = New System.Drawing.Point(4, 22)
        Me.tabDayInformation.Name = "tabDayInformation"
        Me.tabDayInformation.Padding = New System.Windows.Forms.Padding(6)
        Me.tabDayInformation.Size = New System.Drawing.Size(592, 331)
        Me.tabDayInformation.TabIndex = 1
        Me.tabDayInformation.Text = "Day Information"
        Me.tabDayInformation.UseVisualStyleBackColor = True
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdDayInformation)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl2)
        Me.SplitContainer1.Size = New System.Drawing.Size(580, 319)
        Me.SplitContainer1.SplitterDistance = 147
        Me.SplitContainer1.TabIndex = 0
        '
        'grdDayInformation
        '
        Me.grdDayInformation.AllowSorting = False
        Me.grdDayInformation.CaptionText = "Day Information"
        Me.grdDayInformation.DataMember = ""
        Me.grdDayInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDayInformation.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdDayInformation.Location = New System.Drawing.Point(0, 0)
        Me.grdDayInformation.Name = "grdDayInformation"
        Me.grdDayInformation.ReadOnly = True
        Me.grdDayInformation.Size = New System.Drawing.Size(580, 147)
        Me.grdDayInformation.TabIndex = 2
        '
        'TabControl2
        '
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(580, 168)
        Me.TabControl2.TabIndex = 3
        '
        'VehicleUnit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(612, 393)
        Me.Name = "VehicleUnit"
        Me.Text = "Vehicle Unit - {0}"
        Me.TabControl.ResumeLayout(False)
        CType(Me.grdFileTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDayInformation.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.grdDayInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
  Friend WithEvents tabDayInformation As System.Windows.Forms.TabPage
  Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
  Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
  Friend WithEvents grdDayInformation As System.Windows.Forms.DataGrid

End Class
End Namespace

Imports System.IO
Imports ObveRixUtilities = TachoFileViewer.ObveRix.Utilities

Namespace TachoFileViewer
''' <summary>
''' MDI child that shows tables of the DataSet "ds" as read-only grids. Subclasses fill "ds" and
''' call AddDisplayTab once per table.
''' </summary>
Public Class ChildForm

#Region "Member Variables"
    Private _filename As String
    Protected ds As New DataSet
#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal filename As String)
        Me.New()
        Me._filename = filename
    End Sub
#End Region

#Region "Overrides"
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)

        ' The form must be an MDI child of a Viewer for this cast to succeed.
        Dim parentForm = CType(Me.MdiParent, Viewer)

        '############# Only saving the state of the first "child window"
        If Not parentForm.MdiChildren.Any(Function(f) f IsNot Me) Then
            ' The closing form may still be counted here (Mono no longer counts it), so it is left
            ' out: no other child means it is the last one open. Only that window's state is saved
            ' and the Window menu disabled.
            My.Settings.ChildWindowState = Me.WindowState
            parentForm.mnuWindow.Enabled = False
        End If

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Me.Text is used as a format string whose {0} takes the filename, e.g. "Driver Analysis -
        ' {0}". A caption without {0} stays unchanged.
        If Not DesignMode Then

            '############ Setting the icon for the child window
            Me.Icon = My.Resources.App

            '############ Displaying the filename in the Window Caption.
            Me.Text = String.Format(Me.Text, Me.Filename)

            '############ Use the standard font on all of my window controls
            ObveRixUtilities.FontHelper.UseStandardFont(Me.Controls)


        End If
    End Sub
#End Region

#Region "Properties"
    Public Property Filename() As String
        Get
            Return _filename
        End Get
        Set(ByVal value As String)
            _filename = value
        End Set
    End Property

    Public Property SaveFileDialogFilter() As String
        Get
            Return SaveFileDialog.Filter
        End Get
        Set(ByVal value As String)
            SaveFileDialog.Filter = value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Creates a tab for displaying a table in grid format.
    ''' </summary>
    ''' <param name="TableName"></param>
    ''' <param name="Caption"></param>
    ''' <remarks></remarks>
    Protected Sub AddDisplayTab(ByVal TableName As String, ByVal Caption As String)

        '############ Create a new Tab Page
        Dim tabpage As New TabPage
        TabControl.TabPages.Add(tabpage)
        tabpage.Name = "tab" & Caption
        tabpage.Padding = New System.Windows.Forms.Padding(6)
        tabpage.Text = Caption
        tabpage.UseVisualStyleBackColor = True

        '############ Create the data grid and bind to the specified table
        Dim grid As New DataGrid()
        tabpage.Controls.Add(grid)
        grid.Name = "grd" & TableName
        grid.CaptionText = Caption
        grid.ReadOnly = True
        grid.AllowSorting = False
        grid.Dock = DockStyle.Fill
        ' The table named by TableName must already be in "ds". ResizeGridColumns reads it
        ' straight after binding.
        grid.SetDataBinding(ds, TableName)

        '############ Adjust the grid columns to show everything.
        ResizeGridColumns(grid, TableName)

        '############ Adds the event handler to display the tooltips.
        AddHandler grid.MouseMove, AddressOf SetToolTip

    End Sub

    ''' <summary>
    ''' Sizes the Grid columns to display everything.
    ''' </summary>
    ''' <param name="Grid"></param>
    ''' <remarks></remarks>
    Protected Sub ResizeGridColumns(ByVal Grid As DataGrid, ByVal TableName As String)

        '############ Setting the width of the Tables DataGrid columns
        Dim gridTableStyle As New DataGridTableStyle()
        gridTableStyle.MappingName = TableName
        ' The grid is new, so this style becomes TableStyles(0). Its column styles follow the
        ' table's column order, so intCol indexes both.
        Grid.TableStyles.Add(gridTableStyle)

        '############ Setting the Column/Row count
        Dim ColCount As Integer = ds.Tables(TableName).Columns.Count
        Dim RowCount As Integer = ds.Tables(TableName).Rows.Count

        Dim ColumnWidth As Single
        Dim ColumnType As String

        '############ Looping thru the Columns
        For intCol As Integer = 0 To ColCount - 1

            Dim size As New SizeF
            ' Each column starts at the width of its header text.
            size = TextRenderer.MeasureText(ds.Tables(TableName).Columns(intCol).ToString, Grid.Font)
            ColumnWidth = size.Width

            '############ Only size those columns that contain TableItems or Strings...
            ColumnType = ds.Tables(TableName).Columns(intCol).DataType.Name
            ' Columns of any other type get width 0, which hides them.
            If ColumnType = "String" Or ColumnType = "TableItem" Then

                '############ Don't need to check *every* row.  Just the first 20 should be sufficient.
                Dim Value As String
                ' At most 20 rows are sampled. An empty table gives 0 To -1, so the width stays at
                ' the header width.
                For intRow As Integer = 0 To Math.Min(RowCount - 1, 19)

                    If ColumnType = "String" Then
                        Value = CStr(ds.Tables(TableName).Rows(intRow)(intCol))
                    Else
                        Value = CType(ds.Tables(TableName).Rows(intRow)(intCol), TableItem).Text
                    End If
                    size = TextRenderer.MeasureText(Value, Grid.Font)
                    ' The widest of header and sampled values wins, then 10 pixels are added, e.g.
                    ' 85 becomes 95.
                    If size.Width > ColumnWidth Then ColumnWidth = size.Width

                Next

                '############ Setting the columns to be just big enough for the calculated column widths
                Grid.TableStyles(0).GridColumnStyles(intCol).Width = ColumnWidth + 10
                Grid.TableStyles(0).AllowSorting = False

            Else
                '############ Hiding all other columns
                Grid.TableStyles(0).GridColumnStyles(intCol).Width = 0
            End If

        Next

    End Sub

    Protected Sub SetToolTip(ByVal sender As Object, ByVal e As MouseEventArgs)

        '############ When the mouse moves over a DataGrid, see if it is over a cell.
        '############ If it is over a cell try and set the ToolTip text to the code of the cell's item.
        '######################################################################
        Dim dataGrid As DataGrid = CType(sender, DataGrid)
        Dim hitInfoObject As DataGrid.HitTestInfo = dataGrid.HitTest(New Point(e.X, e.Y))

        If hitInfoObject.Type = DataGrid.HitTestType.Cell Then
            ' TableItem cells are matched by type name. Any other cell type turns the tooltip off.
            If dataGrid(hitInfoObject.Row, hitInfoObject.Column).GetType().Name = "TableItem" Then
                Dim item As TableItem = CType(dataGrid(hitInfoObject.Row, hitInfoObject.Column), TableItem)
                ' A Code that is Nothing compares as "" in VB, so empty or missing codes hide the
                ' tooltip.
                If item.Code > "" Then
                    ' One tooltip serves the whole grid. Its text is replaced on every move over a
                    ' coded cell.
                    Me.ToolTip.SetToolTip(dataGrid, item.Code)
                    Me.ToolTip.Active = True
                Else
                    Me.ToolTip.Active = False
                End If
            Else
                Me.ToolTip.Active = False
            End If
        Else
            Me.ToolTip.Active = False
        End If

    End Sub
#End Region

#Region "Event Handlers"
    Private Sub grdFileTable_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFileTable.DoubleClick

        ' An empty section, or no row at all, shows a message instead of an empty hex window.
        If grdFileTable.CurrentRowIndex >= 0 AndAlso ds.Tables("File_Contents").Rows(grdFileTable.CurrentRowIndex)("contents").Length > 0 Then
            '########### Display the contents in Hex if the user double clicks the contents column
            Dim hvForm As New HexDisplay
            ' The hex window becomes a sibling MDI child, so it stays open after this form closes.
            hvForm.MdiParent = Me.MdiParent
            Dim dr As DataRow = ds.Tables("File_Contents").Rows(grdFileTable.CurrentRowIndex)
            hvForm.Text = String.Format(hvForm.Text, dr(0) & " - " & dr(1) & ", " & dr(2))
            ' The last column of the row holds the bytes shown in hex.
            hvForm.txtHex.Text = BinaryFunctions.BytesToHexString(dr(dr.ItemArray.Length - 1), True)
            hvForm.Show()
        Else
            MessageBox.Show(My.Resources.NoRecordsInSection, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click, CloseToolStripMenuItem.Click

        Select Case True
            Case sender Is SaveAsToolStripMenuItem
                Try
                    SaveFileDialog.FileName = Path.GetFileName(Me.Filename)
                    If SaveFileDialog.ShowDialog = DialogResult.OK Then
                        Dim source As String = Me.Filename
                        Dim target As String = SaveFileDialog.FileName
                        ' This copies the file on disk, not the DataSet, and overwrites an
                        ' existing target.
                        File.Copy(source, target, True)
                    End If
                Catch ex As Exception
                    Dim msg As String = String.Format(My.Resources.SaveFileErrorMessage, SaveFileDialog.FileName)
                    ' The original exception is kept as the inner exception.
                    ObveRixUtilities.ExceptionHelper.ShowException(New ApplicationException(msg, ex))
                End Try
            Case sender Is CloseToolStripMenuItem
                Me.Close()
        End Select

    End Sub
#End Region
End Class
End Namespace

namespace TachoFileViewer
{
    partial class VehicleUnitActivityDetail
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(VehicleUnitActivityDetail));
            this.splitContainer = new System.Windows.Forms.SplitContainer();
            this.tableLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.dataGridCalendar = new System.Windows.Forms.DataGridView();
            this.panel = new System.Windows.Forms.Panel();
            this.imageButtonGridView = new ImageButton();
            this.imageButtonCalendar = new ImageButton();
            this.monthCalendar = new System.Windows.Forms.MonthCalendar();
            this.tableLayoutPanelActivity = new System.Windows.Forms.TableLayoutPanel();
            this.taskButtonSpecificCondition = new TaskButton();
            this.taskButtonGNSSAD = new TaskButton();
            this.taskButtonPlace = new TaskButton();
            this.taskButtonActivity = new TaskButton();
            this.dataGridActivity = new System.Windows.Forms.DataGridView();
            this.labelActivityDate = new System.Windows.Forms.Label();
            this.taskButtonCardIW = new TaskButton();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.tableLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridCalendar)).BeginInit();
            this.panel.SuspendLayout();
            this.tableLayoutPanelActivity.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridActivity)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainer
            // 
            resources.ApplyResources(this.splitContainer, "splitContainer");
            this.splitContainer.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(124)))), ((int)(((byte)(161)))), ((int)(((byte)(206)))));
            this.splitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer.Name = "splitContainer";
            // 
            // splitContainer.Panel1
            // 
            resources.ApplyResources(this.splitContainer.Panel1, "splitContainer.Panel1");
            this.splitContainer.Panel1.BackColor = System.Drawing.SystemColors.Window;
            this.splitContainer.Panel1.Controls.Add(this.tableLayoutPanel);
            // 
            // splitContainer.Panel2
            // 
            resources.ApplyResources(this.splitContainer.Panel2, "splitContainer.Panel2");
            this.splitContainer.Panel2.BackColor = System.Drawing.SystemColors.Window;
            this.splitContainer.Panel2.Controls.Add(this.tableLayoutPanelActivity);
            // 
            // tableLayoutPanel
            // 
            resources.ApplyResources(this.tableLayoutPanel, "tableLayoutPanel");
            this.tableLayoutPanel.BackColor = System.Drawing.Color.Transparent;
            this.tableLayoutPanel.Controls.Add(this.dataGridCalendar, 0, 2);
            this.tableLayoutPanel.Controls.Add(this.panel, 0, 0);
            this.tableLayoutPanel.Controls.Add(this.monthCalendar, 0, 1);
            this.tableLayoutPanel.Name = "tableLayoutPanel";
            // 
            // dataGridCalendar
            // 
            resources.ApplyResources(this.dataGridCalendar, "dataGridCalendar");
            this.dataGridCalendar.AllowUserToAddRows = false;
            this.dataGridCalendar.AllowUserToDeleteRows = false;
            this.dataGridCalendar.AllowUserToResizeRows = false;
            this.dataGridCalendar.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dataGridCalendar.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridCalendar.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridCalendar.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dataGridCalendar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridCalendar.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dataGridCalendar.GridColor = System.Drawing.SystemColors.ControlLight;
            this.dataGridCalendar.MultiSelect = false;
            this.dataGridCalendar.Name = "dataGridCalendar";
            this.dataGridCalendar.RowHeadersVisible = false;
            this.dataGridCalendar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridCalendar.ColumnAdded += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dataGridCalendar_ColumnAdded);
            this.dataGridCalendar.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dataGridCalendar_EditingControlShowing);
            this.dataGridCalendar.SelectionChanged += new System.EventHandler(this.dataGridCalendar_SelectionChanged);
            // 
            // panel
            // 
            resources.ApplyResources(this.panel, "panel");
            this.panel.Controls.Add(this.imageButtonGridView);
            this.panel.Controls.Add(this.imageButtonCalendar);
            this.panel.Name = "panel";
            // 
            // imageButtonGridView
            // 
            resources.ApplyResources(this.imageButtonGridView, "imageButtonGridView");
            this.imageButtonGridView.CheckOnClick = true;
            this.imageButtonGridView.Icon = null;
            this.imageButtonGridView.Image = global::TachoFileViewer.Properties.Resources.scroll_pane_table;
            this.imageButtonGridView.Name = "imageButtonGridView";
            this.imageButtonGridView.TabStop = true;
            this.imageButtonGridView.CheckedChanged += new System.EventHandler(this.imageButtonGridView_CheckedChanged);
            // 
            // imageButtonCalendar
            // 
            resources.ApplyResources(this.imageButtonCalendar, "imageButtonCalendar");
            this.imageButtonCalendar.Checked = true;
            this.imageButtonCalendar.CheckOnClick = true;
            this.imageButtonCalendar.Icon = null;
            this.imageButtonCalendar.Image = global::TachoFileViewer.Properties.Resources.outlook_calendar_day;
            this.imageButtonCalendar.Name = "imageButtonCalendar";
            this.imageButtonCalendar.CheckedChanged += new System.EventHandler(this.imageButtonCalendar_CheckedChanged);
            // 
            // monthCalendar
            // 
            resources.ApplyResources(this.monthCalendar, "monthCalendar");
            this.monthCalendar.MaxSelectionCount = 1;
            this.monthCalendar.Name = "monthCalendar";
            this.monthCalendar.ShowToday = false;
            this.monthCalendar.ShowTodayCircle = false;
            this.monthCalendar.DateChanged += new System.Windows.Forms.DateRangeEventHandler(this.monthCalendar_DateChanged);
            // 
            // tableLayoutPanelActivity
            // 
            resources.ApplyResources(this.tableLayoutPanelActivity, "tableLayoutPanelActivity");
            this.tableLayoutPanelActivity.BackColor = System.Drawing.Color.Transparent;
            this.tableLayoutPanelActivity.Controls.Add(this.taskButtonSpecificCondition, 5, 0);
            this.tableLayoutPanelActivity.Controls.Add(this.taskButtonGNSSAD, 4, 0);
            this.tableLayoutPanelActivity.Controls.Add(this.taskButtonPlace, 3, 0);
            this.tableLayoutPanelActivity.Controls.Add(this.taskButtonActivity, 2, 0);
            this.tableLayoutPanelActivity.Controls.Add(this.dataGridActivity, 0, 1);
            this.tableLayoutPanelActivity.Controls.Add(this.labelActivityDate, 0, 0);
            this.tableLayoutPanelActivity.Controls.Add(this.taskButtonCardIW, 1, 0);
            this.tableLayoutPanelActivity.Name = "tableLayoutPanelActivity";
            // 
            // taskButtonSpecificCondition
            // 
            resources.ApplyResources(this.taskButtonSpecificCondition, "taskButtonSpecificCondition");
            this.taskButtonSpecificCondition.CheckOnClick = true;
            this.taskButtonSpecificCondition.Cursor = System.Windows.Forms.Cursors.Default;
            this.taskButtonSpecificCondition.Image = ((System.Drawing.Image)(resources.GetObject("taskButtonSpecificCondition.Image")));
            this.taskButtonSpecificCondition.Name = "taskButtonSpecificCondition";
            this.taskButtonSpecificCondition.CheckedChanged += new System.EventHandler(this.taskButtons_CheckedChanged);
            // 
            // taskButtonGNSSAD
            // 
            resources.ApplyResources(this.taskButtonGNSSAD, "taskButtonGNSSAD");
            this.taskButtonGNSSAD.CheckOnClick = true;
            this.taskButtonGNSSAD.Cursor = System.Windows.Forms.Cursors.Default;
            this.taskButtonGNSSAD.Image = ((System.Drawing.Image)(resources.GetObject("taskButtonGNSSAD.Image")));
            this.taskButtonGNSSAD.Name = "taskButtonGNSSAD";
            this.taskButtonGNSSAD.CheckedChanged += new System.EventHandler(this.taskButtons_CheckedChanged);
            // 
            // taskButtonPlace
            // 
            resources.ApplyResources(this.taskButtonPlace, "taskButtonPlace");
            this.taskButtonPlace.CheckOnClick = true;
            this.taskButtonPlace.Cursor = System.Windows.Forms.Cursors.Default;
            this.taskButtonPlace.Image = ((System.Drawing.Image)(resources.GetObject("taskButtonPlace.Image")));
            this.taskButtonPlace.Name = "taskButtonPlace";
            this.taskButtonPlace.CheckedChanged += new System.EventHandler(this.taskButtons_CheckedChanged);
            // 
            // taskButtonActivity
            // 
            resources.ApplyResources(this.taskButtonActivity, "taskButtonActivity");
            this.taskButtonActivity.CheckOnClick = true;
            this.taskButtonActivity.Cursor = System.Windows.Forms.Cursors.Default;
            this.taskButtonActivity.Image = ((System.Drawing.Image)(resources.GetObject("taskButtonActivity.Image")));
            this.taskButtonActivity.Name = "taskButtonActivity";
            this.taskButtonActivity.CheckedChanged += new System.EventHandler(this.taskButtons_CheckedChanged);
            // 
            // dataGridActivity
            // 
            resources.ApplyResources(this.dataGridActivity, "dataGridActivity");
            this.dataGridActivity.AllowUserToAddRows = false;
            this.dataGridActivity.AllowUserToDeleteRows = false;
            this.dataGridActivity.AllowUserToResizeRows = false;
            this.dataGridActivity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dataGridActivity.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridActivity.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridActivity.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dataGridActivity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.tableLayoutPanelActivity.SetColumnSpan(this.dataGridActivity, 7);
            this.dataGridActivity.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.dataGridActivity.GridColor = System.Drawing.SystemColors.ControlLight;
            this.dataGridActivity.Name = "dataGridActivity";
            this.dataGridActivity.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.dataGridActivity_CellBeginEdit);
            this.dataGridActivity.CellMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridActivity_CellMouseClick);
            this.dataGridActivity.CellMouseEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridActivity_CellMouseEnter);
            this.dataGridActivity.CellMouseLeave += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridActivity_CellMouseLeave);
            this.dataGridActivity.CellMouseMove += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridActivity_CellMouseMove);
            this.dataGridActivity.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.dataGridActivity_CellPainting);
            this.dataGridActivity.ColumnAdded += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dataGridActivity_ColumnAdded);
            this.dataGridActivity.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dataGridActivity_EditingControlShowing);
            this.dataGridActivity.SelectionChanged += new System.EventHandler(this.dataGridActivity_SelectionChanged);
            // 
            // labelActivityDate
            // 
            resources.ApplyResources(this.labelActivityDate, "labelActivityDate");
            this.labelActivityDate.Name = "labelActivityDate";
            // 
            // taskButtonCardIW
            // 
            resources.ApplyResources(this.taskButtonCardIW, "taskButtonCardIW");
            this.taskButtonCardIW.Checked = true;
            this.taskButtonCardIW.CheckOnClick = true;
            this.taskButtonCardIW.Cursor = System.Windows.Forms.Cursors.Default;
            this.taskButtonCardIW.Image = ((System.Drawing.Image)(resources.GetObject("taskButtonCardIW.Image")));
            this.taskButtonCardIW.Name = "taskButtonCardIW";
            this.taskButtonCardIW.CheckedChanged += new System.EventHandler(this.taskButtons_CheckedChanged);
            // 
            // VehicleUnitActivityDetail
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer);
            this.Name = "VehicleUnitActivityDetail";
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).EndInit();
            this.splitContainer.ResumeLayout(false);
            this.tableLayoutPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridCalendar)).EndInit();
            this.panel.ResumeLayout(false);
            this.tableLayoutPanelActivity.ResumeLayout(false);
            this.tableLayoutPanelActivity.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridActivity)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainer;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel;
        private System.Windows.Forms.MonthCalendar monthCalendar;
        private System.Windows.Forms.Panel panel;
        private ImageButton imageButtonGridView;
        private ImageButton imageButtonCalendar;
        private System.Windows.Forms.DataGridView dataGridCalendar;
        private System.Windows.Forms.Label labelActivityDate;
        private System.Windows.Forms.DataGridView dataGridActivity;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelActivity;
        private TaskButton taskButtonCardIW;
        private TaskButton taskButtonSpecificCondition;
        private TaskButton taskButtonPlace;
        private TaskButton taskButtonGNSSAD;
        private TaskButton taskButtonActivity;
    }
}

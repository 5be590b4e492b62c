namespace TachoFileViewer
{
    partial class TachographCardActivityDetail
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TachographCardActivityDetail));
            this.labelDailyPOA = new System.Windows.Forms.Label();
            this.labelDailyWork = new System.Windows.Forms.Label();
            this.labelDailyDrive = new System.Windows.Forms.Label();
            this.labelWeeklyDrive = new System.Windows.Forms.Label();
            this.labelWeeklyWork = new System.Windows.Forms.Label();
            this.labelWeeklyPOA = new System.Windows.Forms.Label();
            this.imageButtonGridView = new TachoFileViewer.ImageButton();
            this.imageButtonCalendar = new TachoFileViewer.ImageButton();
            this.labelSelectionPOA = new System.Windows.Forms.Label();
            this.labelSelectionWork = new System.Windows.Forms.Label();
            this.labelSelectionDrive = new System.Windows.Forms.Label();
            this.labelSelectionBreakRest = new System.Windows.Forms.Label();
            this.splitContainer = new System.Windows.Forms.SplitContainer();
            this.tableLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.monthCalendar = new System.Windows.Forms.MonthCalendar();
            this.dataGridCalendar = new System.Windows.Forms.DataGridView();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.labelActivityDate = new System.Windows.Forms.Label();
            this.dataGridActivity = new System.Windows.Forms.DataGridView();
            System.Windows.Forms.Panel panelTotals = new System.Windows.Forms.Panel();
            System.Windows.Forms.TableLayoutPanel tableLayoutPanelTotals = new System.Windows.Forms.TableLayoutPanel();
            System.Windows.Forms.PictureBox picWeeklyDrive = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.PictureBox picDailyPOA = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.PictureBox picDailyWork = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.Label label1 = new System.Windows.Forms.Label();
            System.Windows.Forms.Label label2 = new System.Windows.Forms.Label();
            System.Windows.Forms.PictureBox picDailyDrive = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.PictureBox picWeeklyWork = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.PictureBox picWeeklyPOA = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.Panel panel = new System.Windows.Forms.Panel();
            System.Windows.Forms.Panel panelSelection = new System.Windows.Forms.Panel();
            System.Windows.Forms.TableLayoutPanel tableLayoutPanelSelectionTotals = new System.Windows.Forms.TableLayoutPanel();
            System.Windows.Forms.PictureBox picSelectionPOA = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.PictureBox picSelectionWork = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.Label label5 = new System.Windows.Forms.Label();
            System.Windows.Forms.PictureBox picSelectionDrive = new System.Windows.Forms.PictureBox();
            System.Windows.Forms.PictureBox picSelectionBreakRest = new System.Windows.Forms.PictureBox();
            panelTotals.SuspendLayout();
            tableLayoutPanelTotals.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(picWeeklyDrive)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picDailyPOA)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picDailyWork)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picDailyDrive)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picWeeklyWork)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picWeeklyPOA)).BeginInit();
            panel.SuspendLayout();
            panelSelection.SuspendLayout();
            tableLayoutPanelSelectionTotals.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(picSelectionPOA)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picSelectionWork)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picSelectionDrive)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(picSelectionBreakRest)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.tableLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridCalendar)).BeginInit();
            this.tableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridActivity)).BeginInit();
            this.SuspendLayout();
            // 
            // panelTotals
            // 
            panelTotals.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            panelTotals.Controls.Add(tableLayoutPanelTotals);
            resources.ApplyResources(panelTotals, "panelTotals");
            panelTotals.Name = "panelTotals";
            this.tableLayoutPanel.SetRowSpan(panelTotals, 2);
            // 
            // tableLayoutPanelTotals
            // 
            resources.ApplyResources(tableLayoutPanelTotals, "tableLayoutPanelTotals");
            tableLayoutPanelTotals.Controls.Add(picWeeklyDrive, 0, 6);
            tableLayoutPanelTotals.Controls.Add(this.labelDailyPOA, 1, 3);
            tableLayoutPanelTotals.Controls.Add(picDailyPOA, 0, 3);
            tableLayoutPanelTotals.Controls.Add(this.labelDailyWork, 1, 2);
            tableLayoutPanelTotals.Controls.Add(picDailyWork, 0, 2);
            tableLayoutPanelTotals.Controls.Add(label1, 0, 0);
            tableLayoutPanelTotals.Controls.Add(label2, 0, 5);
            tableLayoutPanelTotals.Controls.Add(picDailyDrive, 0, 1);
            tableLayoutPanelTotals.Controls.Add(this.labelDailyDrive, 1, 1);
            tableLayoutPanelTotals.Controls.Add(picWeeklyWork, 0, 7);
            tableLayoutPanelTotals.Controls.Add(picWeeklyPOA, 0, 8);
            tableLayoutPanelTotals.Controls.Add(this.labelWeeklyDrive, 1, 6);
            tableLayoutPanelTotals.Controls.Add(this.labelWeeklyWork, 1, 7);
            tableLayoutPanelTotals.Controls.Add(this.labelWeeklyPOA, 1, 8);
            tableLayoutPanelTotals.Name = "tableLayoutPanelTotals";
            tableLayoutPanelTotals.CellPaint += new System.Windows.Forms.TableLayoutCellPaintEventHandler(this.tableLayoutPanelTotals_CellPaint);
            // 
            // picWeeklyDrive
            // 
            picWeeklyDrive.Image = global::TachoFileViewer.Properties.Resources.activity_drive_16;
            resources.ApplyResources(picWeeklyDrive, "picWeeklyDrive");
            picWeeklyDrive.Name = "picWeeklyDrive";
            picWeeklyDrive.TabStop = false;
            // 
            // labelDailyPOA
            // 
            resources.ApplyResources(this.labelDailyPOA, "labelDailyPOA");
            this.labelDailyPOA.Name = "labelDailyPOA";
            // 
            // picDailyPOA
            // 
            picDailyPOA.Image = global::TachoFileViewer.Properties.Resources.activity_available_16;
            resources.ApplyResources(picDailyPOA, "picDailyPOA");
            picDailyPOA.Name = "picDailyPOA";
            picDailyPOA.TabStop = false;
            // 
            // labelDailyWork
            // 
            resources.ApplyResources(this.labelDailyWork, "labelDailyWork");
            this.labelDailyWork.Name = "labelDailyWork";
            // 
            // picDailyWork
            // 
            picDailyWork.Image = global::TachoFileViewer.Properties.Resources.activity_work_16;
            resources.ApplyResources(picDailyWork, "picDailyWork");
            picDailyWork.Name = "picDailyWork";
            picDailyWork.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(label1, "label1");
            tableLayoutPanelTotals.SetColumnSpan(label1, 2);
            label1.Name = "label1";
            // 
            // label2
            // 
            resources.ApplyResources(label2, "label2");
            tableLayoutPanelTotals.SetColumnSpan(label2, 2);
            label2.Name = "label2";
            // 
            // picDailyDrive
            // 
            picDailyDrive.Image = global::TachoFileViewer.Properties.Resources.activity_drive_16;
            resources.ApplyResources(picDailyDrive, "picDailyDrive");
            picDailyDrive.Name = "picDailyDrive";
            picDailyDrive.TabStop = false;
            // 
            // labelDailyDrive
            // 
            resources.ApplyResources(this.labelDailyDrive, "labelDailyDrive");
            this.labelDailyDrive.Name = "labelDailyDrive";
            // 
            // picWeeklyWork
            // 
            picWeeklyWork.Image = global::TachoFileViewer.Properties.Resources.activity_work_16;
            resources.ApplyResources(picWeeklyWork, "picWeeklyWork");
            picWeeklyWork.Name = "picWeeklyWork";
            picWeeklyWork.TabStop = false;
            // 
            // picWeeklyPOA
            // 
            picWeeklyPOA.Image = global::TachoFileViewer.Properties.Resources.activity_available_16;
            resources.ApplyResources(picWeeklyPOA, "picWeeklyPOA");
            picWeeklyPOA.Name = "picWeeklyPOA";
            picWeeklyPOA.TabStop = false;
            // 
            // labelWeeklyDrive
            // 
            resources.ApplyResources(this.labelWeeklyDrive, "labelWeeklyDrive");
            this.labelWeeklyDrive.Name = "labelWeeklyDrive";
            // 
            // labelWeeklyWork
            // 
            resources.ApplyResources(this.labelWeeklyWork, "labelWeeklyWork");
            this.labelWeeklyWork.Name = "labelWeeklyWork";
            // 
            // labelWeeklyPOA
            // 
            resources.ApplyResources(this.labelWeeklyPOA, "labelWeeklyPOA");
            this.labelWeeklyPOA.Name = "labelWeeklyPOA";
            // 
            // panel
            // 
            panel.Controls.Add(this.imageButtonGridView);
            panel.Controls.Add(this.imageButtonCalendar);
            resources.ApplyResources(panel, "panel");
            panel.Name = "panel";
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
            // panelSelection
            // 
            resources.ApplyResources(panelSelection, "panelSelection");
            panelSelection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            panelSelection.Controls.Add(tableLayoutPanelSelectionTotals);
            panelSelection.Name = "panelSelection";
            // 
            // tableLayoutPanelSelectionTotals
            // 
            resources.ApplyResources(tableLayoutPanelSelectionTotals, "tableLayoutPanelSelectionTotals");
            tableLayoutPanelSelectionTotals.Controls.Add(this.labelSelectionPOA, 1, 3);
            tableLayoutPanelSelectionTotals.Controls.Add(picSelectionPOA, 0, 3);
            tableLayoutPanelSelectionTotals.Controls.Add(this.labelSelectionWork, 1, 2);
            tableLayoutPanelSelectionTotals.Controls.Add(picSelectionWork, 0, 2);
            tableLayoutPanelSelectionTotals.Controls.Add(label5, 0, 0);
            tableLayoutPanelSelectionTotals.Controls.Add(picSelectionDrive, 0, 1);
            tableLayoutPanelSelectionTotals.Controls.Add(this.labelSelectionDrive, 1, 1);
            tableLayoutPanelSelectionTotals.Controls.Add(picSelectionBreakRest, 0, 4);
            tableLayoutPanelSelectionTotals.Controls.Add(this.labelSelectionBreakRest, 1, 4);
            tableLayoutPanelSelectionTotals.Name = "tableLayoutPanelSelectionTotals";
            tableLayoutPanelSelectionTotals.CellPaint += new System.Windows.Forms.TableLayoutCellPaintEventHandler(this.tableLayoutPanelSelectionTotals_CellPaint);
            // 
            // labelSelectionPOA
            // 
            resources.ApplyResources(this.labelSelectionPOA, "labelSelectionPOA");
            this.labelSelectionPOA.Name = "labelSelectionPOA";
            // 
            // picSelectionPOA
            // 
            picSelectionPOA.Image = global::TachoFileViewer.Properties.Resources.activity_available_16;
            resources.ApplyResources(picSelectionPOA, "picSelectionPOA");
            picSelectionPOA.Name = "picSelectionPOA";
            picSelectionPOA.TabStop = false;
            // 
            // labelSelectionWork
            // 
            resources.ApplyResources(this.labelSelectionWork, "labelSelectionWork");
            this.labelSelectionWork.Name = "labelSelectionWork";
            // 
            // picSelectionWork
            // 
            picSelectionWork.Image = global::TachoFileViewer.Properties.Resources.activity_work_16;
            resources.ApplyResources(picSelectionWork, "picSelectionWork");
            picSelectionWork.Name = "picSelectionWork";
            picSelectionWork.TabStop = false;
            // 
            // label5
            // 
            resources.ApplyResources(label5, "label5");
            tableLayoutPanelSelectionTotals.SetColumnSpan(label5, 2);
            label5.Name = "label5";
            // 
            // picSelectionDrive
            // 
            picSelectionDrive.Image = global::TachoFileViewer.Properties.Resources.activity_drive_16;
            resources.ApplyResources(picSelectionDrive, "picSelectionDrive");
            picSelectionDrive.Name = "picSelectionDrive";
            picSelectionDrive.TabStop = false;
            // 
            // labelSelectionDrive
            // 
            resources.ApplyResources(this.labelSelectionDrive, "labelSelectionDrive");
            this.labelSelectionDrive.Name = "labelSelectionDrive";
            // 
            // picSelectionBreakRest
            // 
            picSelectionBreakRest.Image = global::TachoFileViewer.Properties.Resources.activity_rest_16;
            resources.ApplyResources(picSelectionBreakRest, "picSelectionBreakRest");
            picSelectionBreakRest.Name = "picSelectionBreakRest";
            picSelectionBreakRest.TabStop = false;
            // 
            // labelSelectionBreakRest
            // 
            resources.ApplyResources(this.labelSelectionBreakRest, "labelSelectionBreakRest");
            this.labelSelectionBreakRest.Name = "labelSelectionBreakRest";
            // 
            // splitContainer
            // 
            this.splitContainer.BackColor = System.Drawing.Color.FromArgb(124, 161, 206);
            resources.ApplyResources(this.splitContainer, "splitContainer");
            this.splitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer.Name = "splitContainer";
            // 
            // splitContainer.Panel1
            // 
            this.splitContainer.Panel1.BackColor = System.Drawing.SystemColors.Window;
            this.splitContainer.Panel1.Controls.Add(this.tableLayoutPanel);
            // 
            // splitContainer.Panel2
            // 
            this.splitContainer.Panel2.BackColor = System.Drawing.SystemColors.Window;
            this.splitContainer.Panel2.Controls.Add(this.tableLayoutPanel1);
            this.splitContainer.TabStop = false;
            // 
            // tableLayoutPanel
            // 
            this.tableLayoutPanel.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.tableLayoutPanel, "tableLayoutPanel");
            this.tableLayoutPanel.Controls.Add(panelTotals, 2, 0);
            this.tableLayoutPanel.Controls.Add(this.monthCalendar, 0, 1);
            this.tableLayoutPanel.Controls.Add(panel, 0, 0);
            this.tableLayoutPanel.Controls.Add(this.dataGridCalendar, 0, 2);
            this.tableLayoutPanel.Name = "tableLayoutPanel";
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
            // dataGridCalendar
            // 
            this.dataGridCalendar.AllowUserToAddRows = false;
            this.dataGridCalendar.AllowUserToDeleteRows = false;
            this.dataGridCalendar.AllowUserToResizeRows = false;
            this.dataGridCalendar.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dataGridCalendar.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridCalendar.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridCalendar.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dataGridCalendar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dataGridCalendar, "dataGridCalendar");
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
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(panelSelection, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelActivityDate, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.dataGridActivity, 0, 1);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // labelActivityDate
            // 
            resources.ApplyResources(this.labelActivityDate, "labelActivityDate");
            this.labelActivityDate.Name = "labelActivityDate";
            // 
            // dataGridActivity
            // 
            this.dataGridActivity.AllowUserToAddRows = false;
            this.dataGridActivity.AllowUserToDeleteRows = false;
            this.dataGridActivity.AllowUserToResizeRows = false;
            this.dataGridActivity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dataGridActivity.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dataGridActivity.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridActivity.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dataGridActivity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            resources.ApplyResources(this.dataGridActivity, "dataGridActivity");
            this.dataGridActivity.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.dataGridActivity.GridColor = System.Drawing.SystemColors.ControlLight;
            this.dataGridActivity.Name = "dataGridActivity";
            this.dataGridActivity.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dataGridActivity_CellFormatting);
            this.dataGridActivity.ColumnAdded += new System.Windows.Forms.DataGridViewColumnEventHandler(this.dataGridActivity_ColumnAdded);
            this.dataGridActivity.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dataGridActivity_EditingControlShowing);
            this.dataGridActivity.SelectionChanged += new System.EventHandler(this.dataGridActivity_SelectionChanged);
            // 
            // TachographCardActivityDetail
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer);
            this.Name = "TachographCardActivityDetail";
            panelTotals.ResumeLayout(false);
            tableLayoutPanelTotals.ResumeLayout(false);
            tableLayoutPanelTotals.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(picWeeklyDrive)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picDailyPOA)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picDailyWork)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picDailyDrive)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picWeeklyWork)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picWeeklyPOA)).EndInit();
            panel.ResumeLayout(false);
            panelSelection.ResumeLayout(false);
            tableLayoutPanelSelectionTotals.ResumeLayout(false);
            tableLayoutPanelSelectionTotals.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(picSelectionPOA)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picSelectionWork)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picSelectionDrive)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(picSelectionBreakRest)).EndInit();
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer)).EndInit();
            this.splitContainer.ResumeLayout(false);
            this.tableLayoutPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridCalendar)).EndInit();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridActivity)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.MonthCalendar monthCalendar;
        private System.Windows.Forms.SplitContainer splitContainer;
        private ImageButton imageButtonGridView;
        private ImageButton imageButtonCalendar;
        private System.Windows.Forms.Label labelDailyPOA;
        private System.Windows.Forms.Label labelDailyWork;
        private System.Windows.Forms.Label labelDailyDrive;
        private System.Windows.Forms.Label labelWeeklyDrive;
        private System.Windows.Forms.Label labelWeeklyWork;
        private System.Windows.Forms.Label labelWeeklyPOA;
        private System.Windows.Forms.DataGridView dataGridCalendar;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel;
        private System.Windows.Forms.DataGridView dataGridActivity;
        private System.Windows.Forms.Label labelActivityDate;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Label labelSelectionPOA;
        private System.Windows.Forms.Label labelSelectionWork;
        private System.Windows.Forms.Label labelSelectionDrive;
        private System.Windows.Forms.Label labelSelectionBreakRest;
    }
}

/*
 * Shows a tachograph card's daily activity records in a user control. Assigning
 * ActivityDailyRecordCollection sets the month calendar's range and bolded days, fills the
 * calendar grid and then selects the newest date. Both date choosers, the month calendar and the
 * calendar grid (swapped by the two image buttons), lead into selectActivityDate. That method sets
 * the shared selection field, binds the activity grid to that day's change list and recomputes the
 * daily and weekly totals. Selecting rows in the activity grid sums durations per activity type
 * for those rows alone. Handlers return early while the activity field is null.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using ObveRix.Utilities;
using Valnenix.Files;
using Valnenix.System;
using TachoFileViewer.Properties;

namespace TachoFileViewer
{
    public partial class TachographCardActivityDetail : UserControl
    {
        /// <summary>
        /// Collection being shown. It is set to null at the start of the setter and assigned only
        /// near its end, so events raised while the controls are reconfigured return early.
        /// </summary>
        private ActivityDailyRecordCollection activity;
        /// <summary>
        /// Record for the chosen date, or null when that date has no record; row indexes of
        /// dataGridActivity map straight into its ActivityChangeInfos.
        /// </summary>
        private ActivityDailyRecord selection;

        #region Constructor
        public TachographCardActivityDetail()
        {
            this.InitializeComponent();
            // Keeps the left pane at least one calendar month tall plus 50 pixels, so the calendar
            // can't be squeezed below its natural height.
            this.splitContainer.Panel1MinSize = this.monthCalendar.SingleMonthSize.Height + 50;
            this.splitContainer.SplitterDistance = Settings.Default.TachographCardActivityDetailSplitterDistance;
            FontHelper.UseStandardFont(this.Controls);
        }
        #endregion

        #region Public Properties
        /// <summary>
        /// Gets or sets the activity daily records.
        /// </summary>
        /// <value>The activity daily record collection.</value>
        public ActivityDailyRecordCollection ActivityDailyRecordCollection
        {
            get
            {
                return this.activity;
            }
            set
            {
                // Both fields are cleared first so the DateChanged and SelectionChanged handlers,
                // fired by the control changes below, see no data and do nothing.
                this.activity = null;
                this.selection = null;
                // Set valid dates to avoid an unwanted exception with zero date stamp
                this.monthCalendar.MinDate = (DateTime)TimeReal.MinValue;
                this.monthCalendar.MaxDate = (DateTime)TimeReal.MaxValue;
                // A null value leaves the fields cleared and the calendar at its widest range;
                // neither grid is rebound.
                if (value == null)
                {
                    return;
                }
                // With no oldest record the range falls back to today's UTC date, and likewise for
                // the newest record below.
                if (value.Oldest != null)
                {
                    this.monthCalendar.MinDate = (DateTime)value.Oldest.activityRecordDate;
                }
                else
                {
                    this.monthCalendar.MinDate = DateTime.UtcNow.Date;
                }
                if (value.Newest != null)
                {
                    this.monthCalendar.MaxDate = (DateTime)value.Newest.activityRecordDate;
                }
                else
                {
                    this.monthCalendar.MaxDate = DateTime.UtcNow.Date;
                }
                // One bolded calendar day per record, so every date with recorded activity stands
                // out.
                DateTime[] boldedDates = new DateTime[((DataModelCollection<ActivityDailyRecord>)value).Count];
                int index = 0;
                foreach (ActivityDailyRecord record in (DataModelCollection<ActivityDailyRecord>)value)
                {
                    boldedDates[index] = (DateTime)record.activityRecordDate;
                    index++;
                }
                this.monthCalendar.BoldedDates = boldedDates;
                // This raises DateChanged, but activity is still null so the handler ignores it;
                // the explicit call at the end does the selection.
                this.monthCalendar.SetDate(this.monthCalendar.MaxDate);
                DataTable table = TableDetail.ICollectionToDataTable((DataModelCollection<ActivityDailyRecord>)value);
                this.dataGridCalendar.DataSource = table;
                // The two record-length columns are hidden from the calendar grid.
                this.dataGridCalendar.Columns["activityPreviousRecordLength"].Visible = false;
                this.dataGridCalendar.Columns["activityRecordLength"].Visible = false;
                this.dataGridCalendar.ClearSelection();
                // Moves the current cell to the last row's date column; the check avoids indexing
                // into an empty grid.
                if (this.dataGridCalendar.Rows.Count > 0)
                {
                    this.dataGridCalendar.CurrentCell = this.dataGridCalendar.Rows[this.dataGridCalendar.Rows.Count - 1].Cells["activityRecordDate"];
                }
                // activity is assigned only now, after all control setup, and selectActivityDate
                // needs it to be non-null.
                this.activity = value;
                this.selectActivityDate(this.monthCalendar.MaxDate);
            }
        }
        #endregion

        #region Date Chooser Controls Event Handlers
        /// <summary>
        /// Acts only when the button becomes checked: the grid leaves table cell (0,1), the
        /// calendar takes it, and DateChanged is replayed with the calendar's current selection so
        /// the details follow the calendar's date.
        /// </summary>
        private void imageButtonCalendar_CheckedChanged(object sender, EventArgs e)
        {
            if (this.imageButtonCalendar.Checked)
            {
                this.dataGridCalendar.Visible = false;
                this.tableLayoutPanel.Controls.Remove(this.dataGridCalendar);
                this.tableLayoutPanel.Controls.Add(this.monthCalendar, 0, 1);
                this.monthCalendar.Visible = true;
                this.Invoke(new DateRangeEventHandler(this.monthCalendar_DateChanged), new object[] { this.monthCalendar, new DateRangeEventArgs(this.monthCalendar.SelectionStart, this.monthCalendar.SelectionEnd) });
            }
        }

        /// <summary>
        /// Mirror of the calendar switch; the grid spans rows 1 and 2 so it takes the space of both
        /// calendar rows, and SelectionChanged is replayed so the details follow the grid's
        /// selected row.
        /// </summary>
        private void imageButtonGridView_CheckedChanged(object sender, EventArgs e)
        {
            if (this.imageButtonGridView.Checked)
            {
                this.monthCalendar.Visible = false;
                this.tableLayoutPanel.Controls.Remove(this.monthCalendar);
                this.tableLayoutPanel.Controls.Add(this.dataGridCalendar, 0, 1);
                this.tableLayoutPanel.SetRowSpan(this.dataGridCalendar, 2);
                this.dataGridCalendar.Visible = true;
                this.Invoke(new EventHandler(this.dataGridCalendar_SelectionChanged), new object[] { this.dataGridCalendar, new EventArgs() });
            }
        }

        private void monthCalendar_DateChanged(object sender, DateRangeEventArgs e)
        {
            if (this.activity == null)
            {
                return;
            }
            this.selectActivityDate(e.Start);
        }

        /// <summary>
        /// Sorting is disabled because the selection handler maps the grid row index directly onto
        /// the DataTable row at the same position.
        /// </summary>
        private void dataGridCalendar_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

        private void dataGridCalendar_SelectionChanged(object sender, EventArgs e)
        {
            if (this.activity == null)
            {
                return;
            }
            if (this.dataGridCalendar.SelectedRows.Count == 0)
            {
                return;
            }
            // The cell holds a TableItem whose RawValue is a TimeReal, which is cast to DateTime
            // for the lookup.
            TableItem item = (TableItem)((DataTable)this.dataGridCalendar.DataSource).Rows[this.dataGridCalendar.SelectedRows[0].Index]["activityRecordDate"];
            this.selectActivityDate((DateTime)(TimeReal)item.RawValue);
        }

        /// <summary>
        /// Editing controls open read-only, so cells can be selected and copied but not changed.
        /// </summary>
        private void dataGridCalendar_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is TextBox)
            {
                ((TextBox)e.Control).ReadOnly = true;
            }
        }
        #endregion

        #region Activity Details Grid Event Handlers
        /// <summary>
        /// Blanks only the activity column text for crew rows with the card inserted; the same rows
        /// are skipped by every total.
        /// </summary>
        private void dataGridActivity_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // hide activity name, if status is crew and card inserted
            if (this.dataGridActivity.Columns["activity"].Index == e.ColumnIndex)
            {
                DataTable dt = (DataTable)this.dataGridActivity.DataSource;
                // Reads the status columns of the bound DataTable by grid row index, relying on
                // the unsorted column setting below.
                DrivingStatus drivingStatus = (DrivingStatus)((TableItem)dt.Rows[e.RowIndex]["drivingStatus"]).RawValue;
                CardStatus cardStatus = (CardStatus)((TableItem)dt.Rows[e.RowIndex]["cardStatus"]).RawValue;
                if (drivingStatus == DrivingStatus.Crew && cardStatus == CardStatus.Inserted)
                {
                    e.Value = "";
                    e.FormattingApplied = true;
                }
            }
        }

        /// <summary>
        /// Sorting is disabled because the selection handler uses row.Index as an index into
        /// selection.ActivityChangeInfos.
        /// </summary>
        private void dataGridActivity_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

        private void dataGridActivity_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is TextBox)
            {
                ((TextBox)e.Control).ReadOnly = true;
            }
        }

        /// <summary>
        /// Recomputes the selection totals each time the selected rows change; with no selected
        /// rows or no selection the four labels are hidden.
        /// </summary>
        private void dataGridActivity_SelectionChanged(object sender, EventArgs e)
        {
            if (this.dataGridActivity.SelectedRows.Count > 0)
            {
                // Whole selected rows are copied with their column headers, other cell selections
                // without.
                this.dataGridActivity.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText;
            }
            else
            {
                this.dataGridActivity.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText;
            }
            if (this.dataGridActivity.SelectedRows.Count > 0 && this.selection != null)
            {
                // One slot per activity type, indexed by the ActivityType value cast to int, so
                // those values must stay within 0 to 3.
                int[] totals = new int[4];
                foreach (DataGridViewRow row in this.dataGridActivity.SelectedRows)
                {
                    ActivityChangeInfo info = ((Collection<ActivityChangeInfo>)this.selection.ActivityChangeInfos)[row.Index];
                    // Ignore activity statuses that are not applicable to driving
                    if (info.drivingStatus != DrivingStatus.Crew || info.cardStatus != CardStatus.Inserted)
                    {
                        // In tachograph CM727 passive driving time i.e. Crew status with card inserted are excluded (PASDRIVE setting from EU
                        // spreadsheet ver 12.2). Also Error time (ERRORS setting 3) are possible to exclude but by default they are included.
                        double length = 0.0;
                        // ignore last duration, because it will always minute ago until begin of day
                        if (row.Index < ((Collection<ActivityChangeInfo>)this.selection.ActivityChangeInfos).Count - 1)
                        {
                            // Duration is the gap to the next change, clamped at zero; e.g. a
                            // change at 08:00 followed by one at 09:30 adds 90 minutes.
                            length = Math.Max((((Collection<ActivityChangeInfo>)this.selection.ActivityChangeInfos)[row.Index + 1].time - info.time).TotalMinutes, 0.0);
                        }
                        else if (this.selection.activityRecordDate != this.activity.Newest.activityRecordDate)
                        {
                            // The last change of a past day runs to midnight, 1440 minutes after
                            // the record date; e.g. a change at 22:15 adds 105 minutes. On the
                            // newest record it adds nothing.
                            length = (this.selection.activityRecordDate.AddMinutes(1440) - info.time).TotalMinutes;
                        }
                        // Fractional minutes are truncated by the int cast before they are added.
                        totals[(int)info.activity] += (int)length;
                    }
                }
                this.labelSelectionBreakRest.Text = this.ToDuration(totals[(int)ActivityType.BreakRest]);
                this.labelSelectionPOA.Text = this.ToDuration(totals[(int)ActivityType.Available]);
                this.labelSelectionWork.Text = this.ToDuration(totals[(int)ActivityType.Work]);
                this.labelSelectionDrive.Text = this.ToDuration(totals[(int)ActivityType.Drive]);
                this.labelSelectionBreakRest.Visible = true;
                this.labelSelectionPOA.Visible = true;
                this.labelSelectionWork.Visible = true;
                this.labelSelectionDrive.Visible = true;
            }
            else
            {
                this.labelSelectionBreakRest.Visible = false;
                this.labelSelectionPOA.Visible = false;
                this.labelSelectionWork.Visible = false;
                this.labelSelectionDrive.Visible = false;
            }
        }
        #endregion

        #region Table Layout Panel Totals Paint Event Handler
        /// <summary>
        /// Draws a separator under rows 0 and 5, the two heading labels of the daily and weekly
        /// sections.
        /// </summary>
        private void tableLayoutPanelTotals_CellPaint(object sender, TableLayoutCellPaintEventArgs e)
        {
            if (e.Row == 0 || e.Row == 5)
            {
                e.Graphics.DrawLine(SystemPens.ControlLight, e.CellBounds.X, e.CellBounds.Bottom, e.CellBounds.Right, e.CellBounds.Bottom);
            }
        }
        #endregion

        #region Table Layout Panel Selection Totals Paint Event Handler
        /// <summary>
        /// Draws a separator under the heading label in row 0.
        /// </summary>
        private void tableLayoutPanelSelectionTotals_CellPaint(object sender, TableLayoutCellPaintEventArgs e)
        {
            if (e.Row == 0)
            {
                e.Graphics.DrawLine(SystemPens.ControlLight, e.CellBounds.X, e.CellBounds.Bottom, e.CellBounds.Right, e.CellBounds.Bottom);
            }
        }
        #endregion

        #region Private Methods (used by TachoCardActivityDetail only)
        /// <summary>
        /// Looks the date up in the collection; a miss yields -1, which clears the selection, while
        /// totals are still computed (daily totals then come out as zero).
        /// </summary>
        private void selectActivityDate(DateTime date)
        {
            // Show details before totals
            int index = this.activity.IndexOf((TimeReal)date);
            if (index >= 0)
            {
                this.selection = ((DataModelCollection<ActivityDailyRecord>)this.activity)[index];
            }
            else
            {
                this.selection = null;
            }
            // Details are bound before totals are computed.
            this.showActivityDetails();
            this.calculateTotals(date);
        }

        private void showActivityDetails()
        {
            if (this.selection == null)
            {
                this.dataGridActivity.DataSource = null;
                this.labelActivityDate.Text = "";
                this.labelSelectionBreakRest.Visible = false;
                this.labelSelectionPOA.Visible = false;
                this.labelSelectionWork.Visible = false;
                this.labelSelectionDrive.Visible = false;
            }
            else
            {
                // Create dataTable for activity grid
                DataTable table = TableDetail.ICollectionToDataTable(this.selection.ActivityChangeInfos);
                this.dataGridActivity.DataSource = table;
                this.labelActivityDate.Text = this.selection.activityRecordDate.ToString("d");
            }
        }

        /// <summary>
        /// Daily totals cover the given date alone; weekly totals sum the seven days from the
        /// week's Monday into one array. Break and rest are counted but not shown here.
        /// </summary>
        private void calculateTotals(DateTime date)
        {
            int[] totals = new int[4];
            this.dailyTotals(date, totals);
            this.labelDailyPOA.Text = this.ToDuration(totals[(int)ActivityType.Available]);
            this.labelDailyWork.Text = this.ToDuration(totals[(int)ActivityType.Work]);
            this.labelDailyDrive.Text = this.ToDuration(totals[(int)ActivityType.Drive]);
            totals = new int[4];
            DateTime startDate = this.GetWeekCommencing(date);
            for (int k = 0; k < 7; k++)
            {
                TimeReal weekDay = (TimeReal)startDate.AddDays(k);
                this.dailyTotals((DateTime)weekDay, totals);
            }
            this.labelWeeklyPOA.Text = this.ToDuration(totals[(int)ActivityType.Available]);
            this.labelWeeklyWork.Text = this.ToDuration(totals[(int)ActivityType.Work]);
            this.labelWeeklyDrive.Text = this.ToDuration(totals[(int)ActivityType.Drive]);
        }

        /// <summary>
        /// Adds into the caller's array rather than resetting it, which is what lets the weekly
        /// loop accumulate; a date with no record adds nothing.
        /// </summary>
        private void dailyTotals(DateTime date, int[] totals)
        {
            // Select activity change infos based on date. There might be more than one if user clicks grid view.
            int index = this.activity.IndexOf((TimeReal)date);
            if (index >= 0)
            {
                ActivityDailyRecord record = ((DataModelCollection<ActivityDailyRecord>)this.activity)[index];
                for (int k = 0; k < ((Collection<ActivityChangeInfo>)record.ActivityChangeInfos).Count; k++)
                {
                    ActivityChangeInfo info = ((Collection<ActivityChangeInfo>)record.ActivityChangeInfos)[k];
                    // Ignore activity statuses that are not applicable to driving
                    if (info.drivingStatus != DrivingStatus.Crew || info.cardStatus != CardStatus.Inserted)
                    {
                        // In tachograph CM727 passive driving time i.e. Crew status with card inserted are excluded (PASDRIVE setting from EU
                        // spreadsheet ver 12.2). Also Error time (ERRORS setting 3) are possible to exclude but by default they are included.
                        double length = 0.0;
                        // ignore last duration, because it will always minute ago until begin of day
                        if (k < ((Collection<ActivityChangeInfo>)record.ActivityChangeInfos).Count - 1)
                        {
                            length = Math.Max((((Collection<ActivityChangeInfo>)record.ActivityChangeInfos)[k + 1].time - info.time).TotalMinutes, 0.0);
                        }
                        else if (date != (DateTime)this.activity.Newest.activityRecordDate)
                        {
                            // e.g. a last change at 23:00 on an earlier day adds 60 minutes.
                            length = (date.AddMinutes(1440) - (DateTime)info.time).TotalMinutes;
                        }
                        totals[(int)info.activity] += (int)length;
                    }
                }
            }
        }

        /// <summary>
        /// Splits minutes into hours and minutes for Resources.DurationFormat; e.g. 135 gives 2 and
        /// 15. A negative value prints as zero hours and zero minutes.
        /// </summary>
        public String ToDuration(int value)
        {
            int hours = value / 60;
            int minutes = value % 60;
            if (value < 0) // % time debouncing might cause -1 minute error
            {
                return String.Format(Resources.DurationFormat, 0, 0);
            }
            return String.Format(Resources.DurationFormat, hours, minutes);
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Returns the Monday on or before the date, keeping its time of day. With Sunday as 0,
        /// Wednesday (3) gives -2, Monday gives 0, and Sunday gives 1, which becomes -6, so it goes
        /// back to the previous Monday.
        /// </summary>
        public DateTime GetWeekCommencing(DateTime date)
        {
            int difference = 1 - (int)date.DayOfWeek;
            if (difference > 0)
            {
                difference -= 7;
            }
            return date.AddDays(difference);
        }
        #endregion
    }
}

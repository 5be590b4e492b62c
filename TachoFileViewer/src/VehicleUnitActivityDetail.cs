/*
 * A user control that shows a vehicle unit's per-day activity records, loaded either as a G1 or a
 * G2 collection through one of two properties. Each setter clears all shared state, fits the month
 * calendar's range to the collection, bolds every recorded day, fills the day grid, adjusts the
 * row of task buttons and finally selects the latest day. A day chosen in the calendar or the day
 * grid goes through selectActivityDate into selection_G1 or selection_G2. showActivityDetails then
 * builds the detail table for the first checked task button. Detail cells that hold GeoCoordinates
 * get a small icon that opens a map page in the browser.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using ObveRix.Utilities;
using Valnenix.Files;
using Valnenix.System;




namespace TachoFileViewer
{

    public partial class VehicleUnitActivityDetail : UserControl
    {
        #region Constructor

        /// <summary>
        /// Builds the child controls, sizes the split panel and restores the stored splitter
        /// distance.
        /// </summary>
        public VehicleUnitActivityDetail()
        {

            InitializeComponent();
            // Panel1MinSize is set after InitializeComponent, once monthCalendar exists; the 50
            // extra pixels leave room above the calendar for the row of view-toggle buttons.
            splitContainer.Panel1MinSize = monthCalendar.SingleMonthSize.Height + 50;
            splitContainer.SplitterDistance = Properties.Settings.Default.TachographCardActivityDetailSplitterDistance;

            FontHelper.UseStandardFont(Controls);
        }

        #endregion


        DayOfActivityRecordCollection_G1 activity_G1 = null;
        [System.ComponentModel.Browsable(false)]
        public DayOfActivityRecordCollection_G1 DayOfActivityRecordCollection_G1
        {
            get
            {
                return activity_G1;
            }
            set
            {
                // Both collections and both selections are reset, so at most one collection and
                // one selection are ever set. A null value leaves the control with no selection.
                activity_G1 = null;
                activity_G2 = null;
                selection_G1 = null;
                selection_G2 = null;

                if (value == null) return;

                // The range is widened first, so that a new MinDate above the old MaxDate is valid.
                monthCalendar.MaxDate = (DateTime)TimeReal.MaxValue;
                // An empty collection pins the calendar to today's UTC date. Otherwise the first
                // and last records give the range in either order: if the last record is day 5 and
                // the first is day 1, MinDate is day 1 and MaxDate is day 5.
                if (value.Count == 0)
                {
                    monthCalendar.MinDate = DateTime.UtcNow.Date;
                    monthCalendar.MaxDate = DateTime.UtcNow.Date;
                }
                else if (value[0].date < value[value.Count - 1].date)
                {
                    monthCalendar.MinDate = value[0].date;
                    monthCalendar.MaxDate = value[value.Count - 1].date;
                }
                else
                {
                    monthCalendar.MinDate = value[value.Count - 1].date;
                    monthCalendar.MaxDate = value[0].date;
                }


                DateTime[] boldedDays = new DateTime[value.Count];
                int i = 0;
                foreach (DayOfActivityRecord_G1 item in value)
                {
                    boldedDays[i] = item.date;
                    i++;
                }
                monthCalendar.BoldedDates = boldedDays;
                // SetDate raises DateChanged, but activity_G1 is still null here, so
                // monthCalendar_DateChanged returns early instead of working on a half-loaded
                // state.
                monthCalendar.SetDate(monthCalendar.MaxDate);


                DataTable dataTable = TableDetail.ICollectionToDataTable<DayOfActivityRecord_G1>(value);
                dataGridCalendar.DataSource = dataTable;
                dataGridCalendar.ClearSelection();
                // The grid must have a column named "date". Setting CurrentCell to the last row
                // also raises SelectionChanged, which returns early for the same reason.
                if (dataGridCalendar.Rows.Count > 0)
                    dataGridCalendar.CurrentCell = dataGridCalendar.Rows[dataGridCalendar.Rows.Count - 1].Cells["date"];

                // G1 records have no GNSS accumulated-driving data, so that button is taken out
                // and Specific Condition moves into its cell. The G2 setter adds it back.
                TableLayoutPanelCellPosition position = tableLayoutPanelActivity.GetCellPosition(taskButtonGNSSAD);
                tableLayoutPanelActivity.Controls.Remove(taskButtonGNSSAD);
                tableLayoutPanelActivity.SetCellPosition(taskButtonSpecificCondition, position);

                // The field is assigned last, and the latest day is then selected explicitly, once
                // the calendar and the grid are ready.
                activity_G1 = value;
                selectActivityDate(monthCalendar.MaxDate);
            }
        }

        DayOfActivityRecordCollection_G2 activity_G2 = null;
        [System.ComponentModel.Browsable(false)]
        public DayOfActivityRecordCollection_G2 DayOfActivityRecordCollection_G2
        {
            get
            {
                return activity_G2;
            }
            set
            {
                activity_G1 = null;
                activity_G2 = null;
                selection_G1 = null;
                selection_G2 = null;

                if (value == null) return;

                // Widened before the new range is set, for the same reason as in the G1 setter.
                monthCalendar.MaxDate = (DateTime)TimeReal.MaxValue;

                if (value.Count == 0)
                {
                    monthCalendar.MinDate = DateTime.UtcNow.Date;
                    monthCalendar.MaxDate = DateTime.UtcNow.Date;
                }
                else if (value[0].date < value[value.Count - 1].date)
                {
                    monthCalendar.MinDate = value[0].date;
                    monthCalendar.MaxDate = value[value.Count - 1].date;
                }
                else
                {
                    monthCalendar.MinDate = value[value.Count - 1].date;
                    monthCalendar.MaxDate = value[0].date;
                }

                DateTime[] boldedDays = new DateTime[value.Count];
                int i = 0;
                foreach (DayOfActivityRecord_G2 item in value)
                {
                    boldedDays[i] = item.date;
                    i++;
                }
                monthCalendar.BoldedDates = boldedDays;
                monthCalendar.SetDate(monthCalendar.MaxDate);


                DataTable dataTable = TableDetail.ICollectionToDataTable<DayOfActivityRecord_G2>(value);
                dataGridCalendar.DataSource = dataTable;
                dataGridCalendar.ClearSelection();
                if (dataGridCalendar.Rows.Count > 0)
                    dataGridCalendar.CurrentCell = dataGridCalendar.Rows[dataGridCalendar.Rows.Count - 1].Cells["date"];

                // A G1 collection shown before took the GNSS button out; it goes back before Specific Condition.
                if (!tableLayoutPanelActivity.Controls.Contains(taskButtonGNSSAD))
                {
                    // The GNSS button's old cell is now held by Specific Condition. If GNSS sat in
                    // column 4 and Specific Condition in column 5, the G1 setter moved Specific
                    // Condition to column 4; here it goes back to column 5 and GNSS returns to
                    // column 4.
                    TableLayoutPanelCellPosition position = tableLayoutPanelActivity.GetCellPosition(taskButtonSpecificCondition);
                    tableLayoutPanelActivity.SetCellPosition(taskButtonSpecificCondition, new TableLayoutPanelCellPosition(position.Column + 1, position.Row));
                    tableLayoutPanelActivity.Controls.Add(taskButtonGNSSAD, position.Column, position.Row);
                }

                activity_G2 = value;
                selectActivityDate(monthCalendar.MaxDate);
            }
        }

        /// <summary>
        /// Acts only when the button becomes checked: the day grid is replaced in row 1 by the
        /// calendar. The handler is then run directly with the calendar's current selection, so the
        /// detail view follows the calendar again.
        /// </summary>
        private void imageButtonCalendar_CheckedChanged(object sender, EventArgs e)
        {
            if (imageButtonCalendar.Checked)
            {
                dataGridCalendar.Visible = false;
                tableLayoutPanel.Controls.Remove(dataGridCalendar);
                tableLayoutPanel.Controls.Add(monthCalendar, 0, 1);
                monthCalendar.Visible = true;
                Invoke(new DateRangeEventHandler(monthCalendar_DateChanged), new object[2] { monthCalendar, new DateRangeEventArgs(monthCalendar.SelectionStart, monthCalendar.SelectionEnd) });
            }
        }

        /// <summary>
        /// Acts only when the button becomes checked: the grid moves from row 2 into row 1 and
        /// spans rows 1 and 2, taking the calendar's place. The selection handler is then run so
        /// the details match the selected grid row.
        /// </summary>
        private void imageButtonGridView_CheckedChanged(object sender, EventArgs e)
        {
            if (imageButtonGridView.Checked)
            {
                monthCalendar.Visible = false;
                tableLayoutPanel.Controls.Remove(monthCalendar);
                tableLayoutPanel.Controls.Add(dataGridCalendar, 0, 1);
                tableLayoutPanel.SetRowSpan(dataGridCalendar, 2);
                dataGridCalendar.Visible = true;
                Invoke(new EventHandler(dataGridCalendar_SelectionChanged), dataGridCalendar, new EventArgs());
            }
        }

        /// <summary>
        /// MaxSelectionCount is 1, so e.Start is the single chosen day.
        /// </summary>
        private void monthCalendar_DateChanged(object sender, DateRangeEventArgs e)
        {
            if (activity_G1 == null && activity_G2 == null) return;

            selectActivityDate(e.Start);
        }

        /// <summary>
        /// Sorting would reorder the grid rows, but dataGridCalendar_SelectionChanged uses the grid
        /// row index to read the DataTable row, so the two must stay in the same order.
        /// </summary>
        private void dataGridCalendar_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

        /// <summary>
        /// The editor still opens, but its text cannot be changed.
        /// </summary>
        private void dataGridCalendar_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is TextBox)
                ((TextBox)e.Control).ReadOnly = true;
        }
        #region dataGridCalendar

        private void dataGridCalendar_SelectionChanged(object sender, EventArgs e)
        {
            if (activity_G1 == null && activity_G2 == null) return;
            if (dataGridCalendar.SelectedRows.Count == 0) return;

            // The "date" cell holds a TableItem whose RawValue is a TimeReal, which is converted
            // to DateTime for the lookup.
            TableItem rawValue = (TableItem)((DataTable)dataGridCalendar.DataSource).Rows[dataGridCalendar.SelectedRows[0].Index]["date"];
            selectActivityDate((DateTime)((TimeReal)rawValue.RawValue));
        }

        #endregion

        #region dataGridActivity

        /// <summary>
        /// Shows a hand cursor only over the 16-pixel strip at the right edge of a cell that holds
        /// GeoCoordinates. For a cell at X = 100 with width 80, the strip covers x = 164 to 179.
        /// Index -1 means a header cell, which is skipped.
        /// </summary>
        private void dataGridActivity_CellMouseEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (e.ColumnIndex != -1 && e.RowIndex != -1)
            {
                var cellValue = dataGridActivity[e.ColumnIndex, e.RowIndex].Value;
                if (cellValue is TableItem && ((TableItem)cellValue).RawValue is GeoCoordinates)
                {
                    Point position = dataGridActivity.PointToClient(Control.MousePosition);
                    Rectangle rec = dataGridActivity.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
                    // Same hot strip as the one the painting handler draws the icon into and the
                    // click handler tests.
                    Rectangle r = new Rectangle(rec.X + rec.Width - 16, rec.Y, 16, rec.Height);

                    if (r.Contains(position))
                    {
                        dataGridActivity.Cursor = Cursors.Hand;
                        return;
                    }
                }
            }
            dataGridActivity.Cursor = Cursors.Default;
        }

        private void dataGridActivity_CellMouseLeave(object sender, DataGridViewCellEventArgs e)
        {
            dataGridActivity.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Repeats the hot-strip test on every move, because the pointer can enter or leave the
        /// strip without leaving the cell.
        /// </summary>
        private void dataGridActivity_CellMouseMove(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.ColumnIndex != -1 && e.RowIndex != -1)
            {
                var cellValue = dataGridActivity[e.ColumnIndex, e.RowIndex].Value;
                if (cellValue is TableItem && ((TableItem)cellValue).RawValue is GeoCoordinates)
                {
                    Point position = dataGridActivity.PointToClient(Control.MousePosition);
                    Rectangle rec = dataGridActivity.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
                    Rectangle r = new Rectangle(rec.X + rec.Width - 16, rec.Y, 16, rec.Height);

                    if (r.Contains(position))
                    {
                        dataGridActivity.Cursor = Cursors.Hand;
                        return;
                    }
                }
            }
            dataGridActivity.Cursor = Cursors.Default;
        }

        /// <summary>
        /// With EditOnEnter, a click on the icon would otherwise open the cell editor. The hand
        /// cursor set by the mouse handlers marks that the pointer is on the icon.
        /// </summary>
        private void dataGridActivity_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            e.Cancel = dataGridActivity.Cursor == Cursors.Hand;
        }

        /// <summary>
        /// The mouse position is read again and converted to grid coordinates, so only a click
        /// inside the right-hand strip opens the map.
        /// </summary>
        private void dataGridActivity_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.ColumnIndex != -1 && e.RowIndex != -1)
            {
                var cellValue = dataGridActivity[e.ColumnIndex, e.RowIndex].Value;
                if (cellValue is TableItem && ((TableItem)cellValue).RawValue is GeoCoordinates)
                {
                    Point position = dataGridActivity.PointToClient(Control.MousePosition);
                    Rectangle rec = dataGridActivity.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
                    Rectangle r = new Rectangle(rec.X + rec.Width - 16, rec.Y, 16, rec.Height);

                    if (r.Contains(position))
                    {
                        // The coordinates' public properties become the query string, and
                        // Process.Start hands the resulting URL to the system's default handler.
                        Process.Start("http://maps.tracking.example/?" + GetQueryString(((TableItem)cellValue).RawValue));
                    }
                }
            }
        }

        /// <summary>
        /// Draws the normal cell first, then the icon in the right-hand 16 pixels, centred
        /// vertically: a cell 22 pixels high puts the icon 3 pixels down.
        /// </summary>
        private void dataGridActivity_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.ColumnIndex != -1 && e.RowIndex != -1)
            {
                var cellValue = dataGridActivity[e.ColumnIndex, e.RowIndex].Value;
                if (cellValue is TableItem && ((TableItem)cellValue).RawValue is GeoCoordinates)
                {
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.All);

                    Rectangle rec = e.CellBounds;
                    Rectangle r = new Rectangle(rec.X + rec.Width - 16, rec.Y + (rec.Height - 16) / 2, 16, rec.Height);
                    using (Brush backColorBrush = new SolidBrush(Color.Blue))
                    {
                        e.Graphics.DrawImage(Properties.Resources.external_small, r.Location);
                    }
                    // Handled stops the grid from painting the cell again over the icon.
                    e.Handled = true;
                }
            }
        }

        private void dataGridActivity_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
        }

        private void dataGridActivity_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is TextBox)
                ((TextBox)e.Control).ReadOnly = true;
        }

        /// <summary>
        /// When whole rows are selected, a clipboard copy includes the column headers; for a
        /// selection of single cells it copies only the values.
        /// </summary>
        private void dataGridActivity_SelectionChanged(object sender, EventArgs e)
        {
            if (dataGridActivity.SelectedRows.Count > 0)
                dataGridActivity.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText;
            else
                dataGridActivity.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText;
        }

        #endregion

        #region variable selection

        /// <summary>
        /// All five task buttons share this handler, so any change of a checked state rebuilds the
        /// detail table for the current day.
        /// </summary>
        private void taskButtons_CheckedChanged(object sender, EventArgs e)
        {
            showActivityDetails();
        }

        #endregion


        /// <summary>
        /// Set only by selectActivityDate and cleared by both collection setters;
        /// showActivityDetails reads them.
        /// </summary>
        private DayOfActivityRecord_G1 selection_G1 = null;
        private DayOfActivityRecord_G2 selection_G2 = null;

        /// <summary>
        /// DailWorkSchedule Details anzeigen
        /// </summary>
        /// <param name="date">Datum</param>
        private void selectActivityDate(DateTime date)
        {
            // A date with no record, such as a day that is not bold in the calendar, gives a null
            // selection, and the detail view is cleared.
            if (activity_G1 != null)
            {
                int index = activity_G1.IndexOf(date);
                if (index >= 0)
                    selection_G1 = activity_G1[index];
                else
                    selection_G1 = null;
            }
            else if (activity_G2 != null)
            {
                int index = activity_G2.IndexOf(date);
                if (index >= 0)
                    selection_G2 = activity_G2[index];
                else
                    selection_G2 = null;
            }
            showActivityDetails();
        }

        /// <summary>
        /// DailWorkSchedule Details anzeigen
        /// </summary>
        private void showActivityDetails()
        {

            // The first checked button in the order Card IW, Activity, Place, GNSS, Specific
            // Condition decides the table. With none checked, or with GNSS checked for G1 data,
            // the table is null and the grid is left empty.
            if (selection_G1 != null)
            {
                DataTable dataTable = null;
                if (taskButtonCardIW.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<CardIWDataRecord_G1>(selection_G1.CardIWDataRecords);
                else if (taskButtonActivity.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<ActivityChangeInfo>(selection_G1.ActivityChangeInfo);
                else if (taskButtonPlace.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<VUPlaceDailyWorkPeriodRecord_G1>(selection_G1.VUPlaceDailyWorkPeriodData);
                else if (taskButtonGNSSAD.Checked)
                    dataTable = null;
                else if (taskButtonSpecificCondition.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<SpecificConditionRecord>(selection_G1.VUSpecificConditionRecords);

                // Columns are cleared before the new table is bound, so columns generated for a
                // different record type do not remain.
                dataGridActivity.Columns.Clear();
                dataGridActivity.DataSource = dataTable;
                // "d" is the short date pattern of the current culture.
                labelActivityDate.Text = selection_G1.date.ToString("d");
            }
            else if (selection_G2 != null)
            {
                DataTable dataTable = null;
                if (taskButtonCardIW.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<CardIWDataRecord_G2>(selection_G2.CardIWDataRecords);
                else if (taskButtonActivity.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<ActivityChangeInfo>(selection_G2.ActivityChangeInfo);
                else if (taskButtonPlace.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<VUPlaceDailyWorkPeriodRecord_G2>(selection_G2.VUPlaceDailyWorkPeriodRecords);
                else if (taskButtonGNSSAD.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<VUGNSSADRecord_G2>(selection_G2.VUGNSSADRecords);
                else if (taskButtonSpecificCondition.Checked)
                    dataTable = TableDetail.ICollectionToDataTable<SpecificConditionRecord>(selection_G2.VUSpecificConditionRecordCollection);

                dataGridActivity.Columns.Clear();
                dataGridActivity.DataSource = dataTable;
                labelActivityDate.Text = selection_G2.date.ToString("d");
            }
            else
            {
                dataGridActivity.DataSource = null;
                labelActivityDate.Text = "";
            }
        }

        /// <summary>
        /// Turns each public instance property of obj whose value is not null into name=URL-encoded
        /// ToString() text. The pairs are joined with "&amp;" in the order reflection returns them,
        /// so values A = 1.5 and B = 2 give "A=1.5&amp;B=2".
        /// </summary>
        string GetQueryString(object obj)
        {
            var properties = from p in obj.GetType().GetProperties()
                             where p.GetValue(obj, null) != null
                             select p.Name + "=" + System.Web.HttpUtility.UrlEncode(p.GetValue(obj, null).ToString());

            return String.Join("&", properties.ToArray());
        }
    }

}

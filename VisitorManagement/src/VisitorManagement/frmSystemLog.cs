/*
 * Shows a log of recorded operations in a read-only grid, with a tree of categories on the left
 * and a keyword and date-range search above. On load the form adjusts the time pickers' layout,
 * calls the business layer's delete, and then fills the grid from the business layer. Each row
 * keeps its numeric log type in its Tag. Category clicks and searches work only by toggling row
 * visibility over that one shared row set. A search rebuilds the rows first and then hides
 * non-matching ones. A category click sets visibility on every row directly, so it can show rows
 * that a search had hidden.
 */
using DevComponents.DotNetBar;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// The toolbar `bar`, which is translated and filled here, is inherited from frmMDIStyle rather
    /// than declared in this class.
    /// </summary>
    public class frmSystemLog : VisitorManagement.frmMDIStyle
    {
        private System.ComponentModel.IContainer components;
        private DevComponents.DotNetBar.ButtonItem btnSearch;
        private DevComponents.DotNetBar.ButtonItem btnOperator;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtSearch;
        private System.Windows.Forms.Label label2;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeDayBegin;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeMinBegin;
        private System.Windows.Forms.Label labTo;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeDayEnd;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeMinEnd;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl1;
        private DevComponents.DotNetBar.LabelItem labelItem1;
        private DevComponents.AdvTree.AdvTree advTree1;
        private DevComponents.AdvTree.Node node0;
        private DevComponents.AdvTree.Node node1;
        private DevComponents.AdvTree.Node node2;
        private DevComponents.AdvTree.Node node3;
        private DevComponents.AdvTree.Node node4;
        private DevComponents.AdvTree.NodeConnector nodeConnector1;
        private DevComponents.DotNetBar.ElementStyle elementStyle1;

        /// <summary>
        /// A single business-layer instance serves both the delete run at load and every reload
        /// made by a search.
        /// </summary>
        SystemLogBLL bll = new SystemLogBLL();

        /// <summary>
        /// UpdateTexts must run after InitializeComponent, because it uses the designer-set texts
        /// as its lookup keys.
        /// </summary>
        public frmSystemLog()
        {
            InitializeComponent();

            UpdateTexts();
        }

        /// <summary>
        /// Each control's current Text is replaced by I18N.GetString of that same text. Calling
        /// this a second time therefore looks up the already-translated text as a key.
        /// </summary>
        public override void UpdateTexts()
        {
            btnSearch.Text = I18N.GetString(this.btnSearch.Text);
            btnOperator.Text = I18N.GetString(this.btnOperator.Text);
            btnExit.Text = I18N.GetString(this.btnExit.Text);
            label1.Text = I18N.GetString(this.label1.Text);
            txtSearch.Text = I18N.GetString(this.txtSearch.Text);
            label2.Text = I18N.GetString(this.label2.Text);
            dateTimeDayBegin.Text = I18N.GetString(this.dateTimeDayBegin.Text);
            dateTimeMinBegin.Text = I18N.GetString(this.dateTimeMinBegin.Text);
            labTo.Text = I18N.GetString(this.labTo.Text);
            dateTimeDayEnd.Text = I18N.GetString(this.dateTimeDayEnd.Text);
            dateTimeMinEnd.Text = I18N.GetString(this.dateTimeMinEnd.Text);
            superGridControl1.Text = I18N.GetString(this.superGridControl1.Text);
            labelItem1.Text = I18N.GetString(this.labelItem1.Text);
            advTree1.Text = I18N.GetString(this.advTree1.Text);
            node0.Text = I18N.GetString(this.node0.Text);
            node1.Text = I18N.GetString(this.node1.Text);
            node2.Text = I18N.GetString(this.node2.Text);
            node3.Text = I18N.GetString(this.node3.Text);
            node4.Text = I18N.GetString(this.node4.Text);
            bar.Text = I18N.GetString(this.bar.Text);

            // Only the column Name is passed through I18N; no other column property is touched
            // here.
            foreach (var item in this.superGridControl1.PrimaryGrid.Columns)
            {
                DevComponents.DotNetBar.SuperGrid.GridColumn data = item as DevComponents.DotNetBar.SuperGrid.GridColumn;
                data.Name = I18N.GetString(data.Name);
            }

        }
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnOperator_Click(object sender, EventArgs e)
        {
            // This assumes the form is an MDI child of frmMain; with any other parent, `main` is
            // null and the call throws.
            frmMain main = this.MdiParent as frmMain;
            main.ShowOperator();
        }

        /// <summary>
        /// All five tree nodes share this handler; the designer names them node0 to node4 to match
        /// the parse below.
        /// </summary>
        private void node0_NodeClick(object sender, EventArgs e)
        {
            try
            {
                // Each tree node's category number comes from the text after the first four
                // characters of its name, so "node3" gives 3. Node 0 is the root and shows every
                // row; a renamed node makes the parse throw, and the catch below then leaves
                // visibility unchanged.
                int type = Convert.ToInt32((sender as DevComponents.AdvTree.Node).Name.Substring(4));
                // Showing every row here also undoes any rows hidden by an earlier search.
                if (type == 0)
                {
                    foreach (DevComponents.DotNetBar.SuperGrid.GridRow row in this.superGridControl1.PrimaryGrid.Rows)
                    {
                        row.Visible = true;
                    }
                }
                else
                {
                    foreach (DevComponents.DotNetBar.SuperGrid.GridRow row in this.superGridControl1.PrimaryGrid.Rows)
                    {
                        // Each row's Tag holds the raw LogType set when the row was loaded, so a
                        // row stays visible only when its type equals the node's number.
                        if (Convert.ToInt32(row.Tag) == type)
                        {
                            row.Visible = true;
                        }
                        else
                        {
                            row.Visible = false;
                        }
                    }
                }

            }
            catch (Exception ex) 
            {
                Console.WriteLine(ex.Message);
            }
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            // Rows are cleared and reloaded before filtering, so a search always starts from the
            // full log rather than narrowing the rows an earlier search or category click left
            // visible.
            this.superGridControl1.PrimaryGrid.Rows.Clear(); 
            LoadSystemLog();

            // Each bound is built from a day picker plus a separate time picker. Only the day
            // picker's emptiness decides whether a bound is open-ended.
            DateTime dtBegin = new DateTime();
            DateTime dtEnd = new DateTime();
            if (!string.IsNullOrEmpty(dateTimeDayBegin.Text))
            {
                dtBegin = dateTimeDayBegin.Value;
                // Only the calendar date is kept from the day picker; hour, minute and second come
                // from the time picker. A day of 2014-06-03 with a time of 14:30:15 gives
                // 2014-06-03 14:30:15.
                dtBegin = dtBegin.Date;
                dtBegin = dtBegin.AddHours(dateTimeMinBegin.Value.Hour);
                dtBegin = dtBegin.AddMinutes(dateTimeMinBegin.Value.Minute);
                dtBegin = dtBegin.AddSeconds(dateTimeMinBegin.Value.Second);
            }
            else
            {
                // With no start day chosen, the range reaches ten years back from now; an empty
                // end day below likewise reaches ten years ahead.
                dtBegin = DateTime.Now.AddYears(-10);
            }

            // The end bound is built the same way as the start bound. If the end time reads
            // 00:00:00, a day of 2014-06-03 gives 2014-06-03 00:00:00, so a row at 09:00 that same
            // day falls outside the range.
            if (!string.IsNullOrEmpty(dateTimeDayEnd.Text))
            {
                dtEnd = dateTimeDayEnd.Value;
                dtEnd = dtEnd.Date;
                dtEnd = dtEnd.AddHours(dateTimeMinEnd.Value.Hour);
                dtEnd = dtEnd.AddMinutes(dateTimeMinEnd.Value.Minute);
                dtEnd = dtEnd.AddSeconds(dateTimeMinEnd.Value.Second);
            }
            else
            {
                dtEnd = DateTime.Now.AddYears(10);
            }

            HideRowsOutsideFilter(dtBegin, dtEnd);
        }

        /// <summary>
        /// Hides a row when its time is outside [dtBegin, dtEnd] or its description lacks the
        /// trimmed keyword. The keyword is read from txtSearch on every row, not passed in.
        /// </summary>
        private void HideRowsOutsideFilter(DateTime dtBegin, DateTime dtEnd)
        {
            foreach (DevComponents.DotNetBar.SuperGrid.GridRow row in this.superGridControl1.PrimaryGrid.Rows)
            {
                // Cell 1 must hold a DateTime and cell 3 a string, in the column order
                // LoadSystemLog builds; otherwise the casts throw.
                DateTime dt = (DateTime)row.Cells[1].Value;

                // This only ever hides rows, never shows them, which is why the grid is reloaded
                // first. Both bounds are inclusive. The keyword match is a culture-sensitive,
                // case-sensitive IndexOf, and an empty keyword matches every description.
                if (dt < dtBegin || dt > dtEnd ||((string)row.Cells[3].Value).IndexOf(txtSearch.Text.Trim()) <0)
                {
                    row.Visible = false;
                }
            }
        }

        #region 加载事情
        /// <summary>
        /// Load order matters: the layout is fixed before any data work, and the business-layer
        /// delete runs before the grid is filled.
        /// </summary>
        private void frmSystemLog_Load(object sender, EventArgs e)
        {
            // Widths must be settled before rows load. Old entries are purged before loading, so
            // purged rows never reach the grid.
            SetDateTimeFormat();
            DeleteSystemLog();
            LoadSystemLog();
        }

        /// <summary>
        /// Only dateTimeMinBegin is sampled, and the result is applied to both time pickers. The
        /// shift happens once per load, so running it again would move the controls another 40.
        /// </summary>
        private void SetDateTimeFormat()
        {
            dateTimeMinBegin.Value = DateTime.Now;
           
            // The localized morning or afternoon marker appears only under a 12-hour time format;
            // then both time pickers are widened to 110 and the controls to the right shift by 40
            // so the longer text fits.
            if (dateTimeMinBegin.Text.IndexOf(I18N.GetString("上午")) >= 0
                || dateTimeMinBegin.Text.IndexOf(I18N.GetString("下午")) >= 0)
            {
                dateTimeMinBegin.Width = 110;
                labTo.Location = new Point(labTo.Location.X + 40, labTo.Location.Y);
                dateTimeDayEnd.Location = new Point(dateTimeDayEnd.Location.X + 40, dateTimeDayEnd.Location.Y);
                dateTimeMinEnd.Location = new Point(dateTimeMinEnd.Location.X + 40, dateTimeMinEnd.Location.Y);
                dateTimeMinEnd.Width = 110;
            }
          
            // The picker was given the current time only to sample its display format, and is
            // cleared again so an untouched form has no time set.
            dateTimeMinBegin.IsEmpty = true;
        }

        /// <summary>
        /// This call has no try/catch, so a failure here propagates out of the Load handler and
        /// LoadSystemLog is never reached.
        /// </summary>
        private void DeleteSystemLog()
        {

            bll.DeleteSystemLog();
        }

        /// <summary>
        /// Rows are appended in the order LoadSystemLogByLogDate returns them. Cells follow the
        /// four designer columns: trimmed user name, log date, type display name, description.
        /// HideRowsOutsideFilter relies on the date staying in cell 1 and the description in cell
        /// 3. Rows are only added here and never cleared, so callers that want a fresh grid clear
        /// it first.
        /// </summary>
        private void LoadSystemLog()
        {
            try
            {
                SystemLog[] listLog = bll.LoadSystemLogByLogDate();
                foreach (SystemLog log in listLog)
                {
                    DevComponents.DotNetBar.SuperGrid.GridRow row = new DevComponents.DotNetBar.SuperGrid.GridRow
                                       (log.UserName.Trim(),
                                        log.LogDate,
                                        VisitorHelper.GetLogTypeByID(log.LogType),
                                        log.LogDesc);
                    // The Tag keeps the numeric type because the visible third column holds only
                    // the display name from GetLogTypeByID.
                    row.Tag = log.LogType;
                    this.superGridControl1.PrimaryGrid.Rows.Add(row);
                }
            }
            catch ( Exception ex)
            {
                // A failed load is only written to the console, so the grid may stay empty or
                // partly filled with no message to the user.
                Console.WriteLine(ex.Message);
            }
            
        }
        #endregion


        /// <summary>
        /// Any other key passes through untouched.
        /// </summary>
        private void txtSearch_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter runs the search and Escape hides the form; this handler is also wired to the
            // grid and to the form itself.
            if (e.KeyCode == Keys.Return)
            {
                // A null sender and args are passed because neither handler reads them.
                this.btnSearch_Click(null,null);
            }
            if (e.KeyCode == Keys.Escape)
            {
                this.btnExit_Click(null,null);
            }
        }

        /// <summary>
        /// Releases the designer component container, if one was created, before the base form
        /// disposes.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the toolbar items, the search inputs, the grid and the category tree. The grid
        /// has four read-only columns whose Names double as translation keys. Node names node0 to
        /// node4 are part of the filtering rule in node0_NodeClick, and node0 holds the other four
        /// as children. All these controls are also reordered in the Controls z-order, with the
        /// tree brought to the front last.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSystemLog));
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn5 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn6 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn7 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn8 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            this.btnSearch = new DevComponents.DotNetBar.ButtonItem();
            this.btnOperator = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.label1 = new System.Windows.Forms.Label();
            this.txtSearch = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.dateTimeDayBegin = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.dateTimeMinBegin = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.labTo = new System.Windows.Forms.Label();
            this.dateTimeDayEnd = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.dateTimeMinEnd = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.superGridControl1 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            this.advTree1 = new DevComponents.AdvTree.AdvTree();
            this.node0 = new DevComponents.AdvTree.Node();
            this.node1 = new DevComponents.AdvTree.Node();
            this.node2 = new DevComponents.AdvTree.Node();
            this.node3 = new DevComponents.AdvTree.Node();
            this.node4 = new DevComponents.AdvTree.Node();
            this.nodeConnector1 = new DevComponents.AdvTree.NodeConnector();
            this.elementStyle1 = new DevComponents.DotNetBar.ElementStyle();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayBegin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinBegin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayEnd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinEnd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.advTree1)).BeginInit();
            this.SuspendLayout();
            // 
            // bar
            // 
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.labelItem1,
            this.btnSearch,
            this.btnOperator,
            this.btnExit});
            this.bar.Size = new System.Drawing.Size(1016, 41);
            // 
            // btnSearch
            // 
            this.btnSearch.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnSearch.Icon = ((System.Drawing.Icon)(resources.GetObject("btnSearch.Icon")));
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "搜索";
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // btnOperator
            // 
            this.btnOperator.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnOperator.Icon = ((System.Drawing.Icon)(resources.GetObject("btnOperator.Icon")));
            this.btnOperator.Name = "btnOperator";
            this.btnOperator.Text = "操作员";
            this.btnOperator.Click += new System.EventHandler(this.btnOperator_Click);
            // 
            // btnExit
            // 
            this.btnExit.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnExit.Icon = ((System.Drawing.Icon)(resources.GetObject("btnExit.Icon")));
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(179, 53);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(96, 12);
            this.label1.TabIndex = 22;
            this.label1.Text = "搜索关键字：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtSearch
            // 
            this.txtSearch.Location = new System.Drawing.Point(281, 50);
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.Size = new System.Drawing.Size(203, 21);
            this.txtSearch.TabIndex = 23;
            this.txtSearch.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtSearch_KeyDown);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(179, 83);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(96, 12);
            this.label2.TabIndex = 22;
            this.label2.Text = "时间范围：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // dateTimeDayBegin
            // 
            // 
            // 
            // 
            this.dateTimeDayBegin.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeDayBegin.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            dateTimeDayBegin.ButtonDropDown.Visible = true;
            this.dateTimeDayBegin.Format = DevComponents.Editors.eDateTimePickerFormat.Long;
            this.dateTimeDayBegin.IsPopupCalendarOpen = false;
            this.dateTimeDayBegin.Location = new System.Drawing.Point(281, 79);
            // 
            // 
            // 
            // 
            // 
            // 
            this.dateTimeDayBegin.MonthCalendar.AnnuallyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeDayBegin.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeDayBegin.MonthCalendar.ClearButtonVisible = true;
            // 
            // 
            // 
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.MonthCalendar.DisplayMonth = new DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeDayBegin.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeDayBegin.MonthCalendar.MarkedDates = new DateTime[0];
            this.dateTimeDayBegin.MonthCalendar.MonthlyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeDayBegin.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeDayBegin.Name = "dateTimeDayBegin";
            this.dateTimeDayBegin.Size = new System.Drawing.Size(125, 21);
            this.dateTimeDayBegin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeDayBegin.TabIndex = 24;
            // 
            // dateTimeMinBegin
            // 
            // 
            // 
            // 
            this.dateTimeMinBegin.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeMinBegin.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            dateTimeMinBegin.ButtonDropDown.Visible = true;
            this.dateTimeMinBegin.Format = DevComponents.Editors.eDateTimePickerFormat.ShortTime;
            this.dateTimeMinBegin.IsPopupCalendarOpen = false;
            this.dateTimeMinBegin.Location = new System.Drawing.Point(412, 79);
            // 
            // 
            // 
            // 
            // 
            // 
            this.dateTimeMinBegin.MonthCalendar.AnnuallyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeMinBegin.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeMinBegin.MonthCalendar.ClearButtonVisible = true;
            // 
            // 
            // 
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.MonthCalendar.DisplayMonth = new DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeMinBegin.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeMinBegin.MonthCalendar.MarkedDates = new DateTime[0];
            this.dateTimeMinBegin.MonthCalendar.MonthlyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeMinBegin.MonthCalendar.Visible = false;
            this.dateTimeMinBegin.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeMinBegin.Name = "dateTimeMinBegin";
            this.dateTimeMinBegin.Size = new System.Drawing.Size(70, 21);
            this.dateTimeMinBegin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeMinBegin.TabIndex = 24;
            // 
            // labTo
            // 
            this.labTo.AutoSize = true;
            this.labTo.Location = new System.Drawing.Point(489, 83);
            this.labTo.Name = "labTo";
            this.labTo.Size = new System.Drawing.Size(17, 12);
            this.labTo.TabIndex = 22;
            this.labTo.Text = "至";
            // 
            // dateTimeDayEnd
            // 
            // 
            // 
            // 
            this.dateTimeDayEnd.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeDayEnd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            dateTimeDayEnd.ButtonDropDown.Visible = true;
            this.dateTimeDayEnd.Format = DevComponents.Editors.eDateTimePickerFormat.Long;
            this.dateTimeDayEnd.IsPopupCalendarOpen = false;
            this.dateTimeDayEnd.Location = new System.Drawing.Point(512, 79);
            // 
            // 
            // 
            // 
            // 
            // 
            this.dateTimeDayEnd.MonthCalendar.AnnuallyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeDayEnd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeDayEnd.MonthCalendar.ClearButtonVisible = true;
            // 
            // 
            // 
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.MonthCalendar.DisplayMonth = new DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeDayEnd.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeDayEnd.MonthCalendar.MarkedDates = new DateTime[0];
            this.dateTimeDayEnd.MonthCalendar.MonthlyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeDayEnd.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeDayEnd.Name = "dateTimeDayEnd";
            this.dateTimeDayEnd.Size = new System.Drawing.Size(125, 21);
            this.dateTimeDayEnd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeDayEnd.TabIndex = 24;
            // 
            // dateTimeMinEnd
            // 
            // 
            // 
            // 
            this.dateTimeMinEnd.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeMinEnd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            dateTimeMinEnd.ButtonDropDown.Visible = true;
            this.dateTimeMinEnd.Format = DevComponents.Editors.eDateTimePickerFormat.ShortTime;
            this.dateTimeMinEnd.IsPopupCalendarOpen = false;
            this.dateTimeMinEnd.Location = new System.Drawing.Point(643, 79);
            // 
            // 
            // 
            // 
            // 
            // 
            this.dateTimeMinEnd.MonthCalendar.AnnuallyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeMinEnd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeMinEnd.MonthCalendar.ClearButtonVisible = true;
            // 
            // 
            // 
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.MonthCalendar.DisplayMonth = new DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeMinEnd.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeMinEnd.MonthCalendar.MarkedDates = new DateTime[0];
            this.dateTimeMinEnd.MonthCalendar.MonthlyMarkedDates = new DateTime[0];
            // 
            // 
            // 
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeMinEnd.MonthCalendar.Visible = false;
            this.dateTimeMinEnd.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeMinEnd.Name = "dateTimeMinEnd";
            this.dateTimeMinEnd.Size = new System.Drawing.Size(70, 21);
            this.dateTimeMinEnd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeMinEnd.TabIndex = 24;
            // 
            // superGridControl1
            // 
            this.superGridControl1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right));
            // 
            // 
            // 
            this.superGridControl1.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl1.Location = new System.Drawing.Point(179, 106);
            this.superGridControl1.Name = "superGridControl1";
            // 
            // 
            // 
            this.superGridControl1.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.Fill;
            gridColumn5.Name = "操作员";
            gridColumn6.Name = "操作时间";
            gridColumn7.Name = "操作类型";
            gridColumn8.Name = "操作内容";
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn5);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn6);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn7);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn8);
            this.superGridControl1.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl1.PrimaryGrid.ReadOnly = true;
            this.superGridControl1.Size = new System.Drawing.Size(837, 590);
            this.superGridControl1.TabIndex = 27;
            this.superGridControl1.Text = "superGridControl1";
            this.superGridControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtSearch_KeyDown);
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "                                  ";
            // 
            // advTree1
            // 
            this.advTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline;
            this.advTree1.AllowDrop = true;
            this.advTree1.BackColor = System.Drawing.SystemColors.Window;
            // 
            // 
            // 
            this.advTree1.BackgroundStyle.Class = "TreeBorderKey";
            this.advTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.advTree1.Dock = System.Windows.Forms.DockStyle.Left;
            this.advTree1.GridRowLines = true;
            this.advTree1.Location = new System.Drawing.Point(0, 41);
            this.advTree1.Name = "advTree1";
            this.advTree1.Nodes.AddRange(new DevComponents.AdvTree.Node[] {
            this.node0});
            this.advTree1.NodesConnector = this.nodeConnector1;
            this.advTree1.NodeStyle = this.elementStyle1;
            this.advTree1.PathSeparator = ";";
            this.advTree1.Size = new System.Drawing.Size(173, 655);
            this.advTree1.Styles.Add(this.elementStyle1);
            this.advTree1.TabIndex = 28;
            this.advTree1.Text = "advTree1";
            // 
            // node0
            // 
            this.node0.Expanded = true;
            this.node0.Image = ((System.Drawing.Image)(resources.GetObject("node0.Image")));
            this.node0.Name = "node0";
            this.node0.NodeClick += new System.EventHandler(this.node0_NodeClick);
            this.node0.Nodes.AddRange(new DevComponents.AdvTree.Node[] {
            this.node1,
            this.node2,
            this.node3,
            this.node4});
            this.node0.Text = "事情查看";
            // 
            // node1
            // 
            this.node1.Expanded = true;
            this.node1.Image = ((System.Drawing.Image)(resources.GetObject("node1.Image")));
            this.node1.Name = "node1";
            this.node1.NodeClick += new System.EventHandler(this.node0_NodeClick);
            this.node1.Text = "系统设置管理";
            // 
            // node2
            // 
            this.node2.Expanded = true;
            this.node2.Image = ((System.Drawing.Image)(resources.GetObject("node2.Image")));
            this.node2.Name = "node2";
            this.node2.NodeClick += new System.EventHandler(this.node0_NodeClick);
            this.node2.Text = "访客信息管理";
            // 
            // node3
            // 
            this.node3.Expanded = true;
            this.node3.Image = ((System.Drawing.Image)(resources.GetObject("node3.Image")));
            this.node3.Name = "node3";
            this.node3.NodeClick += new System.EventHandler(this.node0_NodeClick);
            this.node3.Text = "权限分组管理";
            // 
            // node4
            // 
            this.node4.Expanded = true;
            this.node4.Image = ((System.Drawing.Image)(resources.GetObject("node4.Image")));
            this.node4.Name = "node4";
            this.node4.NodeClick += new System.EventHandler(this.node0_NodeClick);
            this.node4.Text = "操作员管理";
            // 
            // nodeConnector1
            // 
            this.nodeConnector1.LineColor = System.Drawing.SystemColors.ControlText;
            // 
            // elementStyle1
            // 
            this.elementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.elementStyle1.Name = "elementStyle1";
            this.elementStyle1.TextColor = System.Drawing.SystemColors.ControlText;
            // 
            // frmSystemLog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1016, 696);
            this.Controls.Add(this.advTree1);
            this.Controls.Add(this.superGridControl1);
            this.Controls.Add(this.dateTimeMinEnd);
            this.Controls.Add(this.dateTimeMinBegin);
            this.Controls.Add(this.dateTimeDayEnd);
            this.Controls.Add(this.dateTimeDayBegin);
            this.Controls.Add(this.txtSearch);
            this.Controls.Add(this.labTo);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Name = "frmSystemLog";
            this.Text = "frmSystemLog";
            this.Load += new System.EventHandler(this.frmSystemLog_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtSearch_KeyDown);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            this.Controls.SetChildIndex(this.labTo, 0);
            this.Controls.SetChildIndex(this.txtSearch, 0);
            this.Controls.SetChildIndex(this.dateTimeDayBegin, 0);
            this.Controls.SetChildIndex(this.dateTimeDayEnd, 0);
            this.Controls.SetChildIndex(this.dateTimeMinBegin, 0);
            this.Controls.SetChildIndex(this.dateTimeMinEnd, 0);
            this.Controls.SetChildIndex(this.superGridControl1, 0);
            this.Controls.SetChildIndex(this.bar, 0);
            this.Controls.SetChildIndex(this.advTree1, 0);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayBegin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinBegin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayEnd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinEnd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.advTree1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}

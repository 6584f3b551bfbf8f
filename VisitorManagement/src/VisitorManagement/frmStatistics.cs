/*
 * Shows visitor and card counts, overall and per team, in a read-only six-column grid for a chosen
 * date range, and can export that grid to an .xls workbook. On load it sets default dates, reads
 * the team names and fills the grid. Search clears the grid and fills it again. GetStatistics
 * picks one of four branches by which date boxes hold text, and gets its totals, per-team arrays
 * and time bounds from StatisticsBLL. Export writes the grid rows through NPOI, logs the export
 * through SystemLogBLL, and stores the chosen folder in the settings XML under a key built from
 * the form name.
 */
namespace VisitorManagement
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.SuperGrid;
    using FCARD.Common;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.IO;
    using System.Windows.Forms;
    using VisitorManagement.TOOL;

    /// <summary>
    /// Derives from frmMDIStyle, which supplies the toolbar referenced as this.bar and the
    /// UpdateTexts method overridden below.
    /// </summary>
    public class frmStatistics : frmMDIStyle
    {
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private DevComponents.DotNetBar.ButtonItem btnExport;
        private DevComponents.DotNetBar.ButtonItem btnSearch;
        /// <summary>
        /// Supplies every count, per-team array and time bound that GetStatistics places in the
        /// grid.
        /// </summary>
        private StatisticsBLL bll = new StatisticsBLL();
        private IContainer components = null;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeBegin;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeEnd;
        private DevComponents.DotNetBar.LabelItem labelItem1;
        private Label label1;
        private Label label2;
        private SystemLogBLL logBLL = new SystemLogBLL();
        /// <summary>
        /// Set in the Load handler and read by GetStatistics, which indexes it by the same team
        /// position as the per-team count arrays.
        /// </summary>
        private string[] teamName;
        private SuperGridControl superGridControl1;

        public frmStatistics()
        {
            // UpdateTexts reads and rewrites the texts of controls that InitializeComponent
            // creates, so it has to run second.
            this.InitializeComponent();
            this.UpdateTexts();
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnExport_Click(object sender, EventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            // The .xls filter matches HSSFWorkbook, which writes the binary Excel 97-2003 format.
            dialog.Filter = "Excel文件(*.xls)|*.xls";
            // The same settings object is written back to I18N.XMLSettingPath after a successful
            // export.
            MyXML settingXML = I18N.GetSettingXML();
            // The key is built from the form Name. A stored folder is only offered if it still
            // exists on disk.
            string elementValue = settingXML.GetElementValue(this.Name + "_ExportPath", "");
            if (!string.IsNullOrEmpty(elementValue) && Directory.Exists(elementValue))
            {
                dialog.InitialDirectory = elementValue;
            }
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                // NPOI
                var workbook = new NPOI.HSSF.UserModel.HSSFWorkbook();
                {
                    // The sheet name is localized, so it follows the current language.
                    var sheet = workbook.CreateSheet(I18N.GetString("报表分析"));
                    {
                        // Header
                        NPOI.SS.UserModel.IRow header = sheet.CreateRow(0);
                        // The header order matches the value order of each grid row built in
                        // GetStatistics: group, range, people, cards, people per day, cards per
                        // day.
                        header.CreateCell(0).SetCellValue(I18N.GetString("分组"));
                        header.CreateCell(1).SetCellValue(I18N.GetString("时间范围"));
                        header.CreateCell(2).SetCellValue(I18N.GetString("总人数"));
                        header.CreateCell(3).SetCellValue(I18N.GetString("总卡片"));
                        header.CreateCell(4).SetCellValue(I18N.GetString("平均每天人数"));
                        header.CreateCell(5).SetCellValue(I18N.GetString("平均每日卡片"));

                        // Body
                        int rownum = 1;
                        // Each grid row becomes sheet row rownum, starting at 1 under the header.
                        // Every cell is written as text, across the same six columns as the
                        // header.
                        foreach (GridRow row in superGridControl1.PrimaryGrid.Rows)
                        {
                            NPOI.SS.UserModel.IRow gridRow = sheet.CreateRow(rownum++);
                            for (int i = 0; i < 6; i++)
                            {
                                gridRow.CreateCell(i).SetCellValue(row[i].Value.ToString());
                            }
                        }

                        // File.Create overwrites an existing file of the same name, which the save
                        // dialog lets the user pick.
                        using (FileStream fs = File.Create(dialog.FileName))
                        {
                            // Write serializes the whole workbook into the stream, and the using
                            // block closes the file afterwards.
                            workbook.Write(fs);
                        }
                    }
                }

                // This runs only after the workbook is written. An exception while writing skips
                // both the log entry and the path update.
                this.logBLL.SaveStatistics();
                // When no path was stored, elementValue is an empty string, which never equals a
                // folder name, so the first successful export always records its folder.
                string directoryName = Path.GetDirectoryName(dialog.FileName);
                // The settings file is only saved when the chosen folder differs from the stored
                // one.
                if (!elementValue.Equals(directoryName))
                {
                    // This key is the same one read when the dialog opens, so the next export
                    // starts in this folder.
                    settingXML.SetElementValue(this.Name + "_ExportPath", directoryName);
                    settingXML.Save(I18N.XMLSettingPath);
                }
            }
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            // Clear the rows first, because GetStatistics only appends and would otherwise stack
            // the new results under the old ones.
            this.superGridControl1.PrimaryGrid.Rows.Clear();
            // The refill reads whatever the date boxes hold at the time of the click, including
            // boxes emptied with the calendar's Clear button.
            this.GetStatistics();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void frmStatistics_Load(object sender, EventArgs e)
        {
            // AllCells sizes each column to fit its widest cell, including the header.
            this.superGridControl1.PrimaryGrid.ColumnAutoSizeMode = ColumnAutoSizeMode.AllCells;
            // The default range runs from one month back to tomorrow, so records from today fall
            // before the end bound.
            this.dateTimeBegin.Value = DateTime.Now.AddMonths(-1);
            this.dateTimeEnd.Value = DateTime.Now.AddDays(1.0);
            PermissionBLL bll = new PermissionBLL();
            // The order of these names must match the order of the per-team arrays from
            // StatisticsBLL, because rows pair them by index.
            this.teamName = bll.GetTeamName();
            // Blank team names are replaced with a localized label so that grid and export rows
            // are never unlabeled.
            for (int i = 0; i < this.teamName.Length; i++)
            {
                if (string.IsNullOrEmpty(this.teamName[i]))
                {
                    this.teamName[i] = I18N.GetString("未定义");
                }
            }
            // Both date boxes hold values at this point, so the first fill goes through the branch
            // that uses both dates.
            this.GetStatistics();
        }

        /// <summary>
        /// Builds one summary row labelled with the localized word for all, then one row per team,
        /// and appends them without clearing the grid. Each average divides by span.Days, so the
        /// span has to cover at least one whole day. With Days = 0, the integer division throws
        /// DivideByZeroException.
        /// </summary>
        private void GetStatistics()
        {
            // The branch is chosen by whether each date box's text is empty. Both boxes have a
            // Clear button on their calendars that can empty them.
            if (string.IsNullOrEmpty(this.dateTimeBegin.Text) && string.IsNullOrEmpty(this.dateTimeEnd.Text))
            {
                // These two totals cover all records, with no date filter.
                int allNumberOfPeople = this.bll.GetAllNumberOfPeople();
                int allCards = this.bll.GetAllCards();
                DateTime[] times = this.bll.GetTimes();
                // Here times[0] is the start of the span and times[1] is its end. The other
                // branches use the same indices for their open bounds.
                TimeSpan span = times[1] - times[0];
                // Averages use integer division by whole days, so fractions are dropped. For
                // example, 45 people over a span of 30 days 12 hours gives Days = 30 and an
                // average of 1.
                GridRow element = new GridRow(new object[] { I18N.GetString("全部"), I18N.GetString("全部"), allNumberOfPeople, allCards, allNumberOfPeople / span.Days, allCards / span.Days });
                this.superGridControl1.PrimaryGrid.Rows.Add(element);
                // Both arrays come from the unfiltered per-team overloads, unlike the date
                // branches, which pass bounds.
                int[] cardsByTeam = this.bll.GetCardsByTeam();
                int[] numberOfPeopleByTeam = this.bll.GetNumberOfPeopleByTeam();
                // The team rows rely on teamName and both count arrays sharing the same index
                // order. The loop length comes only from the people array.
                for (int i = 0; i < numberOfPeopleByTeam.Length; i++)
                {
                    // The time-range column repeats the localized word for all, because no dates
                    // limit these counts.
                    GridRow row2 = new GridRow(new object[] { this.teamName[i], I18N.GetString("全部"), numberOfPeopleByTeam[i], cardsByTeam[i], numberOfPeopleByTeam[i] / span.Days, cardsByTeam[i] / span.Days });
                    this.superGridControl1.PrimaryGrid.Rows.Add(row2);
                }
            }
            else if (!string.IsNullOrEmpty(this.dateTimeBegin.Text) && string.IsNullOrEmpty(this.dateTimeEnd.Text))
            {
                // Only the begin box holds text here. The end box is empty.
                DateTime begin = this.dateTimeBegin.Value;
                // With no end date, the upper bound is begin plus 1000 years, so the counts take
                // in every record from begin onward.
                DateTime end = begin.AddYears(0x3e8);
                // In this branch the averages divide by the days from begin to times[1], not by
                // the days to the 1000-year bound used for the counts.
                TimeSpan span2 = this.bll.GetTimes()[1] - begin;
                int numberOfPeopleByTime = this.bll.GetNumberOfPeopleByTime(begin, end);
                int cardsByTime = this.bll.GetCardsByTime(begin, end);
                // The range label is the begin date in short format followed by a localized suffix
                // meaning after.
                GridRow row4 = new GridRow(new object[] { I18N.GetString("全部"), begin.ToShortDateString() + I18N.GetString("之后"), numberOfPeopleByTime, cardsByTime, numberOfPeopleByTime / span2.Days, cardsByTime / span2.Days });
                this.superGridControl1.PrimaryGrid.Rows.Add(row4);
                // The per-team arrays use the same begin and 1000-year bound as the totals above.
                int[] cardsByTeam = this.bll.GetCardsByTeam(begin, end);
                int[] numberOfPeopleByTeam = this.bll.GetNumberOfPeopleByTeam(begin, end);
                for (int j = 0; j < numberOfPeopleByTeam.Length; j++)
                {
                    GridRow row5 = new GridRow(new object[] { this.teamName[j], begin.ToShortDateString() + I18N.GetString("之后"), numberOfPeopleByTeam[j], cardsByTeam[j], numberOfPeopleByTeam[j] / span2.Days, cardsByTeam[j] / span2.Days });
                    this.superGridControl1.PrimaryGrid.Rows.Add(row5);
                }
            }
            else if (string.IsNullOrEmpty(this.dateTimeBegin.Text) && !string.IsNullOrEmpty(this.dateTimeEnd.Text))
            {
                // Only the end box holds text here. The begin box is empty.
                DateTime end = this.dateTimeEnd.Value;
                DateTime[] times = this.bll.GetTimes();
                // With no begin date, the lower bound for both the counts and the day span is
                // times[0].
                TimeSpan span3 = end - times[0];
                int numberOfPeopleByTime = this.bll.GetNumberOfPeopleByTime(times[0], end);
                int cardsByTime = this.bll.GetCardsByTime(times[0], end);
                // The range label is the end date in short format followed by a localized suffix
                // meaning before.
                GridRow row6 = new GridRow(new object[] { I18N.GetString("全部"), end.ToShortDateString() + I18N.GetString("之前"), numberOfPeopleByTime, cardsByTime, numberOfPeopleByTime / span3.Days, cardsByTime / span3.Days });
                this.superGridControl1.PrimaryGrid.Rows.Add(row6);
                int[] cardsByTeam = this.bll.GetCardsByTeam(times[0], end);
                int[] numberOfPeopleByTeam = this.bll.GetNumberOfPeopleByTeam(times[0], end);
                for (int k = 0; k < numberOfPeopleByTeam.Length; k++)
                {
                    GridRow row7 = new GridRow(new object[] { this.teamName[k], end.ToShortDateString() + I18N.GetString("之前"), numberOfPeopleByTeam[k], cardsByTeam[k], numberOfPeopleByTeam[k] / span3.Days, cardsByTeam[k] / span3.Days });
                    this.superGridControl1.PrimaryGrid.Rows.Add(row7);
                }
            }
            else
            {
                // Both boxes hold text, so the counts and the span use exactly the two chosen
                // dates.
                DateTime begin = this.dateTimeBegin.Value;
                DateTime end = this.dateTimeEnd.Value;
                // With the default range, from one month back to tomorrow, Days is about 31 or 32
                // depending on the month. For example, 64 people over 32 days gives an average of
                // 2.
                TimeSpan span4 = end - begin;
                int numberOfPeopleByTime = this.bll.GetNumberOfPeopleByTime(begin, end);
                int cardsByTime = this.bll.GetCardsByTime(begin, end);
                // The range label joins the two short dates with the localized word placed between
                // them.
                GridRow row8 = new GridRow(new object[] { I18N.GetString("全部"), begin.ToShortDateString() + I18N.GetString("至") + end.ToShortDateString(), numberOfPeopleByTime, cardsByTime, numberOfPeopleByTime / span4.Days, cardsByTime / span4.Days });
                this.superGridControl1.PrimaryGrid.Rows.Add(row8);
                int[] cardsByTeam = this.bll.GetCardsByTeam(begin, end);
                int[] numberOfPeopleByTeam = this.bll.GetNumberOfPeopleByTeam(begin, end);
                // This loop pairs teamName[m] with both count arrays at the same index, like the
                // other branches.
                for (int m = 0; m < numberOfPeopleByTeam.Length; m++)
                {
                    GridRow row9 = new GridRow(new object[] { this.teamName[m], begin.ToShortDateString() + I18N.GetString("至") + end.ToShortDateString(), numberOfPeopleByTeam[m], cardsByTeam[m], numberOfPeopleByTeam[m] / span4.Days, cardsByTeam[m] / span4.Days });
                    this.superGridControl1.PrimaryGrid.Rows.Add(row9);
                }
            }
        }

        /// <summary>
        /// Builds the layout in designer style. The six columns are added in the order that
        /// GetStatistics fills each row's values, and their Chinese names serve as translation keys
        /// for UpdateTexts.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager manager = new ComponentResourceManager(typeof(frmStatistics));
            GridColumn column = new GridColumn();
            GridColumn column2 = new GridColumn();
            GridColumn column3 = new GridColumn();
            GridColumn column4 = new GridColumn();
            GridColumn column5 = new GridColumn();
            GridColumn column6 = new GridColumn();
            this.btnSearch = new DevComponents.DotNetBar.ButtonItem();
            this.btnExport = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.dateTimeEnd = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.label2 = new Label();
            this.dateTimeBegin = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.label1 = new Label();
            this.superGridControl1 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeEnd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeBegin)).BeginInit();
            this.SuspendLayout();
            // 
            // bar
            // 
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.labelItem1,
            this.btnSearch,
            this.btnExport,
            this.btnExit});
            this.bar.Size = new System.Drawing.Size(1016, 41);
            // 
            // btnSearch
            // 
            this.btnSearch.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnSearch.Icon = ((System.Drawing.Icon)(manager.GetObject("btnSearch.Icon")));
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "搜索";
            this.btnSearch.Click += new EventHandler(this.btnSearch_Click);
            // 
            // btnExport
            // 
            this.btnExport.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnExport.Icon = ((System.Drawing.Icon)(manager.GetObject("btnExport.Icon")));
            this.btnExport.Name = "btnExport";
            this.btnExport.Text = "导出";
            this.btnExport.Click += new EventHandler(this.btnExport_Click);
            // 
            // btnExit
            // 
            this.btnExit.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnExit.Icon = ((System.Drawing.Icon)(manager.GetObject("btnExit.Icon")));
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出";
            this.btnExit.Click += new EventHandler(this.btnExit_Click);
            // 
            // dateTimeEnd
            // 
            this.dateTimeEnd.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeEnd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeEnd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeEnd.ButtonDropDown.Visible = true;
            this.dateTimeEnd.Format = DevComponents.Editors.eDateTimePickerFormat.Short;
            this.dateTimeEnd.IsPopupCalendarOpen = false;
            this.dateTimeEnd.Location = new System.Drawing.Point(295, 57);
            this.dateTimeEnd.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeEnd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeEnd.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeEnd.MonthCalendar.ClearButtonVisible = true;
            this.dateTimeEnd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeEnd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeEnd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeEnd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.dateTimeEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeEnd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeEnd.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeEnd.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeEnd.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeEnd.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeEnd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2;
            this.dateTimeEnd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeEnd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground;
            this.dateTimeEnd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeEnd.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeEnd.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeEnd.Name = "dateTimeEnd";
            this.dateTimeEnd.Size = new System.Drawing.Size(132, 21);
            this.dateTimeEnd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeEnd.TabIndex = 26;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(272, 62);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(17, 12);
            this.label2.TabIndex = 25;
            this.label2.Text = "至";
            // 
            // dateTimeBegin
            // 
            this.dateTimeBegin.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeBegin.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeBegin.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeBegin.ButtonDropDown.Visible = true;
            this.dateTimeBegin.Format = DevComponents.Editors.eDateTimePickerFormat.Short;
            this.dateTimeBegin.IsPopupCalendarOpen = false;
            this.dateTimeBegin.Location = new System.Drawing.Point(129, 57);
            this.dateTimeBegin.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeBegin.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeBegin.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeBegin.MonthCalendar.ClearButtonVisible = true;
            this.dateTimeBegin.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeBegin.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeBegin.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeBegin.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
            this.dateTimeBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeBegin.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeBegin.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeBegin.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeBegin.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeBegin.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeBegin.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground2;
            this.dateTimeBegin.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeBegin.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemPressedBackground;
            this.dateTimeBegin.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeBegin.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeBegin.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeBegin.Name = "dateTimeBegin";
            this.dateTimeBegin.Size = new System.Drawing.Size(132, 21);
            this.dateTimeBegin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeBegin.TabIndex = 24;
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(0, 62);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(123, 12);
            this.label1.TabIndex = 23;
            this.label1.Text = "统计时间范围：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // superGridControl1
            // 
            this.superGridControl1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right));
            this.superGridControl1.BackColor = System.Drawing.Color.White;
            this.superGridControl1.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl1.ForeColor = System.Drawing.Color.Black;
            this.superGridControl1.Location = new System.Drawing.Point(12, 89);
            this.superGridControl1.Name = "superGridControl1";
            this.superGridControl1.PrimaryGrid.Columns.Add(column);
            this.superGridControl1.PrimaryGrid.Columns.Add(column2);
            this.superGridControl1.PrimaryGrid.Columns.Add(column3);
            this.superGridControl1.PrimaryGrid.Columns.Add(column4);
            this.superGridControl1.PrimaryGrid.Columns.Add(column5);
            this.superGridControl1.PrimaryGrid.Columns.Add(column6);
            this.superGridControl1.PrimaryGrid.ReadOnly = true;
            this.superGridControl1.Size = new System.Drawing.Size(992, 606);
            this.superGridControl1.TabIndex = 28;
            this.superGridControl1.Text = "superGridControl1";
            column.Name = "分组";
            column2.Name = "时间范围";
            column3.Name = "总人数";
            column4.Name = "总卡片";
            column5.Name = "平均每天人数";
            column6.HeaderText = "平均每日卡片";
            column6.Name = "平均每日卡片";
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "                                  ";
            // 
            // frmStatistics
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1016, 696);
            this.Controls.Add(this.superGridControl1);
            this.Controls.Add(this.dateTimeEnd);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.dateTimeBegin);
            this.Controls.Add(this.label1);
            this.Name = "frmStatistics";
            this.Text = "frmStatisticsNew";
            this.Load += new System.EventHandler(this.frmStatistics_Load);
            this.Controls.SetChildIndex(this.bar, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.dateTimeBegin, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            this.Controls.SetChildIndex(this.dateTimeEnd, 0);
            this.Controls.SetChildIndex(this.superGridControl1, 0);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeEnd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeBegin)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Each text is passed through I18N using its current value as the key. Calling this again
        /// would look up the already translated text.
        /// </summary>
        public override void UpdateTexts()
        {
            // The toolbar buttons are translated from the Chinese texts set in
            // InitializeComponent.
            this.btnSearch.Text = I18N.GetString(this.btnSearch.Text);
            this.btnExport.Text = I18N.GetString(this.btnExport.Text);
            this.btnExit.Text = I18N.GetString(this.btnExit.Text);
            // The date boxes' current text is also used as a lookup key, like every other control
            // text here.
            this.dateTimeEnd.Text = I18N.GetString(this.dateTimeEnd.Text);
            this.label2.Text = I18N.GetString(this.label2.Text);
            this.dateTimeBegin.Text = I18N.GetString(this.dateTimeBegin.Text);
            this.label1.Text = I18N.GetString(this.label1.Text);
            this.superGridControl1.Text = I18N.GetString(this.superGridControl1.Text);
            this.labelItem1.Text = I18N.GetString(this.labelItem1.Text);
            // The bar comes from the base form and is translated along with this form's own
            // controls.
            this.bar.Text = I18N.GetString(this.bar.Text);
            // Column names are translated in place once per call. The export header is built with
            // its own I18N lookups and does not read these names.
            foreach (GridColumn column in this.superGridControl1.PrimaryGrid.Columns)
            {
                column.Name = I18N.GetString(column.Name);
            }
        }
    }
}

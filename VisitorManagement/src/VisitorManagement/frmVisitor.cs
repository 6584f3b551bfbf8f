/*
 * Searches visitors by name, ID number and an optional visit-date range and lists them in the
 * upper grid, then shows the clicked visitor's visit records in the lower grid. Each upper row
 * keeps its Model.Visitor in Tag, and sgVisitor_RowClick hands that object to bll.GetVisitTimes,
 * so the lower grid follows the row clicked. Export writes the upper grid's headers and cell
 * values as text to an .xls workbook through NPOI and then records the export through logBLL. Both
 * grids are built by CreateGrid from untranslated column names, which UpdateTexts turns into
 * header texts.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DevComponents.DotNetBar.SuperGrid;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 访客查询：按姓名、证件号和来访时间查找访客，显示其来访记录，可导出到Excel
    /// </summary>
    public class frmVisitor : frmMDIStyle
    {
        private VisitorBLL bll = new VisitorBLL();
        private SystemLogBLL logBLL = new SystemLogBLL();
        private DevComponents.DotNetBar.ButtonItem btnSearch;
        private DevComponents.DotNetBar.ButtonItem btnExport;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private Label labName;
        private Label labIDCard;
        private Label labTime;
        private TextBox txtName;
        private TextBox txtIDCard;
        private DateTimePicker dtBegin;
        private DateTimePicker dtEnd;
        private SuperGridControl sgVisitor;
        private SuperGridControl sgVisitTimes;

        public frmVisitor()
        {
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.bar.Text = I18N.GetString(this.bar.Text);
            btnSearch.Text = I18N.GetString(btnSearch.Text);
            btnExport.Text = I18N.GetString(btnExport.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            labName.Text = I18N.GetString(labName.Text);
            labIDCard.Text = I18N.GetString(labIDCard.Text);
            labTime.Text = I18N.GetString(labTime.Text);
            foreach (SuperGridControl grid in new SuperGridControl[] { sgVisitor, sgVisitTimes })
            {
                foreach (GridColumn column in grid.PrimaryGrid.Columns)
                {
                    // Translates from the column Name that CreateGrid set, so the header comes
                    // from the untranslated text on every call.
                    column.HeaderText = I18N.GetString(column.Name);
                }
            }
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            // Both grids are cleared so the lower grid never keeps records of a visitor from an
            // earlier search.
            sgVisitor.PrimaryGrid.Rows.Clear();
            sgVisitTimes.PrimaryGrid.Rows.Clear();
            // 未勾选的时间条件按未设置传入
            DateTime begin = dtBegin.Checked ? dtBegin.Value.Date : new DateTime();
            // The end moves to the next midnight so the whole chosen day counts: picking day D
            // passes D+1 at 00:00.
            DateTime end = dtEnd.Checked ? dtEnd.Value.Date.AddDays(1) : new DateTime();
            List<Model.Visitor> visitors = bll.GetVisitorByName(txtName.Text.Trim(), null, txtIDCard.Text.Trim(), begin, end);
            // A null result is handled like no match, and the grid stays empty.
            if (visitors == null) return;
            foreach (Model.Visitor visitor in visitors)
            {
                // Cell order must match the column order given to CreateGrid for sgVisitor in
                // InitializeComponent.
                GridRow row = new GridRow(visitor.Name, visitor.Gender, visitor.Age, visitor.CardClass, visitor.CardID,
                    visitor.VisitTime.ToString("yyyy/MM/dd HH:mm:ss"), visitor.VisitTimes, visitor.CardNum);
                row.Tag = visitor;
                sgVisitor.PrimaryGrid.Rows.Add(row);
            }
        }

        private void sgVisitor_RowClick(object sender, GridRowClickEventArgs e)
        {
            sgVisitTimes.PrimaryGrid.Rows.Clear();
            // Reads the visitor back from the clicked row's Tag; in the shown code every row of
            // sgVisitor gets its Tag in btnSearch_Click.
            List<VisitTimes> list = bll.GetVisitTimes((Model.Visitor)((GridRow)e.GridRow).Tag);
            if (list == null) return;
            foreach (VisitTimes vt in list)
            {
                sgVisitTimes.PrimaryGrid.Rows.Add(new GridRow(vt.VisitTime.ToString("yyyy/MM/dd HH:mm:ss"), vt.Cards,
                    vt.Organisation ?? string.Empty, vt.VisitorEmplName ?? string.Empty, vt.VisitorDesc ?? string.Empty));
            }
        }

        /// <summary>
        /// 把查到的访客导出到Excel
        /// </summary>
        private void btnExport_Click(object sender, EventArgs e)
        {
            // With no search result there is nothing to write, so no file is created.
            if (sgVisitor.PrimaryGrid.Rows.Count == 0)
            {
                MessageBox.Show(I18N.GetString("没有可导出的数据！"), I18N.GetString("提示"));
                return;
            }
            using (SaveFileDialog file = new SaveFileDialog())
            {
                file.Filter = "Excel(*.xls)|*.xls";
                // The suggested name is the translated title followed by today's date as yyyyMMdd,
                // plus .xls.
                file.FileName = I18N.GetString("访客资料") + DateTime.Now.ToString("yyyyMMdd") + ".xls";
                if (file.ShowDialog() != DialogResult.OK) return;
                IWorkbook workbook = new HSSFWorkbook();
                ISheet sheet = workbook.CreateSheet(I18N.GetString("访客资料"));
                IRow header = sheet.CreateRow(0);
                for (int i = 0; i < sgVisitor.PrimaryGrid.Columns.Count; i++)
                {
                    // Row 0 holds the headers as displayed, so the sheet uses the translated
                    // column titles.
                    header.CreateCell(i).SetCellValue(sgVisitor.PrimaryGrid.Columns[i].HeaderText);
                }
                int rowIndex = 1;
                foreach (GridRow row in sgVisitor.PrimaryGrid.Rows)
                {
                    IRow dataRow = sheet.CreateRow(rowIndex++);
                    for (int i = 0; i < row.Cells.Count; i++)
                    {
                        // Each cell is written as a string, so ages and counts arrive in Excel as
                        // text; a null cell value becomes an empty string through
                        // Convert.ToString.
                        dataRow.CreateCell(i).SetCellValue(Convert.ToString(row.Cells[i].Value));
                    }
                }
                using (FileStream stream = File.Create(file.FileName))
                {
                    workbook.Write(stream);
                }
                // The log entry is written only after the file has been saved; an exception while
                // writing skips both the log entry and the success message.
                logBLL.SaveVisitor();
                MessageBox.Show(I18N.GetString("导出成功！"), I18N.GetString("提示"));
            }
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private static SuperGridControl CreateGrid(string[] columns)
        {
            SuperGridControl grid = new SuperGridControl();
            foreach (string name in columns)
            {
                GridColumn column = new GridColumn(name);
                column.Width = 120;
                grid.PrimaryGrid.Columns.Add(column);
            }
            grid.PrimaryGrid.ReadOnly = true;
            grid.PrimaryGrid.ShowRowHeaders = false;
            // Whole-row selection means a click selects the row that RowClick then reads.
            grid.PrimaryGrid.SelectionGranularity = SelectionGranularity.Row;
            return grid;
        }

        private void InitializeComponent()
        {
            this.btnSearch = new DevComponents.DotNetBar.ButtonItem();
            this.btnExport = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.labName = new Label();
            this.labIDCard = new Label();
            this.labTime = new Label();
            this.txtName = new TextBox();
            this.txtIDCard = new TextBox();
            this.dtBegin = new DateTimePicker();
            this.dtEnd = new DateTimePicker();
            this.sgVisitor = CreateGrid(new string[] { "姓名", "性别", "年龄", "证件类型", "证件号", "最近来访时间", "来访次数", "登记卡数" });
            this.sgVisitTimes = CreateGrid(new string[] { "访问时间", "登记卡数", "公司名称", "被访人", "访问事由" });
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            this.SuspendLayout();
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] { this.btnSearch, this.btnExport, this.btnExit });
            this.bar.Text = "访客查询";
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "搜索";
            this.btnSearch.Click += new EventHandler(this.btnSearch_Click);
            this.btnExport.Name = "btnExport";
            this.btnExport.Text = "导出";
            this.btnExport.Click += new EventHandler(this.btnExport_Click);
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出";
            this.btnExit.Click += new EventHandler(this.btnExit_Click);
            this.labName.Text = "姓名：";
            this.labName.Location = new Point(10, 55);
            this.labName.Size = new Size(60, 21);
            this.txtName.Location = new Point(70, 55);
            this.txtName.Size = new Size(110, 21);
            this.labIDCard.Text = "证件号：";
            this.labIDCard.Location = new Point(195, 55);
            this.labIDCard.Size = new Size(60, 21);
            this.txtIDCard.Location = new Point(255, 55);
            this.txtIDCard.Size = new Size(150, 21);
            this.labTime.Text = "来访时间：";
            this.labTime.Location = new Point(420, 55);
            this.labTime.Size = new Size(75, 21);
            this.dtBegin.Location = new Point(495, 55);
            this.dtBegin.Size = new Size(130, 21);
            this.dtBegin.ShowCheckBox = true;
            this.dtBegin.Checked = false;
            this.dtBegin.Format = DateTimePickerFormat.Short;
            this.dtEnd.Location = new Point(635, 55);
            this.dtEnd.Size = new Size(130, 21);
            this.dtEnd.ShowCheckBox = true;
            this.dtEnd.Checked = false;
            this.dtEnd.Format = DateTimePickerFormat.Short;
            this.sgVisitor.Name = "sgVisitor";
            this.sgVisitor.Location = new Point(10, 90);
            this.sgVisitor.Size = new Size(988, 360);
            this.sgVisitor.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.sgVisitor.RowClick += new EventHandler<GridRowClickEventArgs>(this.sgVisitor_RowClick);
            this.sgVisitTimes.Name = "sgVisitTimes";
            this.sgVisitTimes.Location = new Point(10, 460);
            this.sgVisitTimes.Size = new Size(988, 220);
            this.sgVisitTimes.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.Controls.AddRange(new Control[] { labName, txtName, labIDCard, txtIDCard, labTime, dtBegin, dtEnd, sgVisitor, sgVisitTimes });
            this.Name = "frmVisitor";
            this.Text = "访客查询";
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}

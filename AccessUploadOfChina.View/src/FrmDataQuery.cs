/*
 * Pages through data already stored on the cloud platform, one category at a time, 15 rows per
 * page. The category box picks one CloudData query, and the team, ID-card and date boxes supply
 * its optional filters. Clicking query checks the AppId and secret held in Utility, binds the
 * returned list to the upper grid and shows the totals in the label. When a payroll row is
 * selected, its detail list appears in a lower grid that is hidden for every other kind of row.
 */
using AccessUploadOfChina.View.Helper;
using AccessUploadOfChina.View.Models;
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace AccessUploadOfChina.View
{
    using Utility = AccessUploadOfChina.View.Helper.Utility;

    /// <summary>
    /// 查询云端数据: 按类别分页查询平台上已有的数据
    /// </summary>
    public class FrmDataQuery : BaseForm
    {
        private const int PageSize = 15;
        private ComboBox cmbCategory;
        private TextBox txtTeam;
        private TextBox txtIdCard;
        private DateTimePicker dtpDate;
        private NumericUpDown nudPage;
        private DataGridView dgvData;
        private DataGridView dgvDetail;
        private Label labTotal;

        public FrmDataQuery()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 按所选类别查询一页, 返回该页的数据和总页数
        /// </summary>
        private IList Query(int page, out int total, out int pageTotal)
        {
            var info = Utility.CorpPrjInfo;
            // A blank or whitespace-only box is passed as null, and a filled one is trimmed, so
            // stray spaces never reach a query.
            string team = NullIfEmpty(txtTeam.Text), idCard = NullIfEmpty(txtIdCard.Text);
            dynamic result;
            // Case numbers follow the order of the items added to cmbCategory in
            // InitializeComponent, so reordering that list means reordering these cases. Index 8
            // (the company query) and any other value take the default branch.
            switch (cmbCategory.SelectedIndex)
            {
                case 0: result = CloudData.ProjectQuery(page, PageSize); break;
                case 1: result = CloudData.QueryBuilder(page, PageSize); break;
                case 2: result = CloudData.TeamQuery(page, PageSize, team); break;
                case 3: result = CloudData.PersonnelQuery(page, PageSize, team, idCard); break;
                case 4: result = CloudData.WorkerAttendanceQuery(page, PageSize, dtpDate.Value, team, idCard); break;
                case 5: result = CloudData.QueryEntryExit(page, PageSize, Utility.AppId, team, idCard); break;
                case 6: result = CloudData.QueryContractInfo(page, PageSize, Utility.AppId); break;
                // The payroll query takes only the month, formatted from the date picker as
                // yyyy-MM, so any day in the same month gives the same query.
                case 7: result = CloudData.QueryPayroll(page, PageSize, Utility.AppId, dtpDate.Value.ToString("yyyy-MM"), team, info.CorpName, info.CorpCode); break;
                default: result = CloudData.QueryCorpInfo(page, PageSize, info.CorpName, info.CorpCode); break;
            }
            // result is dynamic, so Total, PageTotal and Data are bound at run time. A null result
            // gives zero counts and a null list, which empties the grid.
            total = result == null ? 0 : result.Total;
            pageTotal = result == null ? 0 : result.PageTotal;
            return result?.Data as IList;
        }

        private static string NullIfEmpty(string text)
        {
            return string.IsNullOrWhiteSpace(text) ? null : text.Trim();
        }

        private void btnQuery_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(Utility.AppId) || string.IsNullOrEmpty(Utility.Appsecret))
            {
                MessageBox.Show("请先填写AppId和密钥");
                return;
            }
            this.Cursor = Cursors.WaitCursor;
            try
            {
                int total, pageTotal;
                dgvData.DataSource = Query((int)nudPage.Value, out total, out pageTotal);
                labTotal.Text = string.Format("共{0}条, {1}页", total, pageTotal);
            }
            catch (Exception ex)
            {
                // Any failure empties the grid and shows the exception text where the totals would
                // go.
                dgvData.DataSource = null;
                labTotal.Text = "查询失败: " + ex.Message;
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// 所选工资单的明细显示在下方
        /// </summary>
        private void dgvData_SelectionChanged(object sender, EventArgs e)
        {
            // Only PayrollInfo rows carry a detail list. For any other row, or with no current
            // row, the expression yields null, which both clears and hides the lower grid.
            dgvDetail.DataSource = (dgvData.CurrentRow?.DataBoundItem as PayrollInfo)?.detailList;
            dgvDetail.Visible = dgvDetail.DataSource != null;
        }

        private void InitializeComponent()
        {
            var panTop = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 64 };
            this.cmbCategory = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 90 };
            this.cmbCategory.Items.AddRange(new object[] { "项目", "参建单位", "班组", "人员", "考勤", "进退场", "合同", "工资", "企业" });
            this.cmbCategory.SelectedIndex = 0;
            this.txtTeam = new TextBox { Width = 130 };
            this.txtIdCard = new TextBox { Width = 150 };
            this.dtpDate = new DateTimePicker { Width = 120, Format = DateTimePickerFormat.Short };
            this.nudPage = new NumericUpDown { Minimum = 1, Maximum = 100000, Width = 60 };
            var btnQuery = new Button { Text = "查询" };
            btnQuery.Click += new EventHandler(this.btnQuery_Click);
            this.labTotal = new Label { AutoSize = true, Padding = new Padding(0, 6, 0, 0) };
            panTop.Controls.AddRange(new Control[] {
                new Label { Text = "类别", AutoSize = true, Padding = new Padding(0, 6, 0, 0) }, cmbCategory,
                new Label { Text = "班组(编号)", AutoSize = true, Padding = new Padding(0, 6, 0, 0) }, txtTeam,
                new Label { Text = "身份证号", AutoSize = true, Padding = new Padding(0, 6, 0, 0) }, txtIdCard,
                new Label { Text = "日期/月份", AutoSize = true, Padding = new Padding(0, 6, 0, 0) }, dtpDate,
                new Label { Text = "页", AutoSize = true, Padding = new Padding(0, 6, 0, 0) }, nudPage, btnQuery, labTotal });
            this.dgvData = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false };
            this.dgvData.SelectionChanged += new EventHandler(this.dgvData_SelectionChanged);
            this.dgvDetail = new DataGridView { Dock = DockStyle.Bottom, Height = 200, Visible = false, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false };
            this.Controls.Add(this.dgvData);
            this.Controls.Add(this.dgvDetail);
            this.Controls.Add(panTop);
            this.Text = "查询云端数据";
            this.ClientSize = new Size(900, 520);
            this.StartPosition = FormStartPosition.CenterScreen;
        }
    }
}

/*
 * Shows the wanted-person list in a read-only grid and filters it by name, ID number and address.
 * Rows come from the database on Load, or replace the grid when an .xls file is imported. Export
 * writes the grid back to .xls. Search only hides or shows rows already loaded and does not query
 * again. The update button opens frmUpdate modally, passing this form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar.SuperGrid;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 通缉犯名单：从数据库加载，从网站更新（frmUpdate），从Excel导入、导出到Excel，按姓名、身份证号和户籍地址筛选
    /// </summary>
    public class frmBlacklist : frmMDIStyle
    {
        private WantedBLL bll = new WantedBLL();
        private DevComponents.DotNetBar.ButtonItem btnSearch;
        private DevComponents.DotNetBar.ButtonItem btnUpdate;
        private DevComponents.DotNetBar.ButtonItem btnImport;
        private DevComponents.DotNetBar.ButtonItem btnExport;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private Label labName;
        private Label labIDCard;
        private Label labAddress;
        private TextBox txtName;
        private TextBox txtIDCard;
        private TextBox txtAddress;
        /// <summary>
        /// The grid has nine columns in the order set in InitializeComponent, and ShowWanted adds
        /// cells in that same order.
        /// </summary>
        public SuperGridControl superGridControl1;

        public frmBlacklist()
        {
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.bar.Text = I18N.GetString(this.bar.Text);
            foreach (DevComponents.DotNetBar.ButtonItem item in new[] { btnSearch, btnUpdate, btnImport, btnExport, btnExit })
            {
                item.Text = I18N.GetString(item.Text);
            }
            labName.Text = I18N.GetString(labName.Text);
            labIDCard.Text = I18N.GetString(labIDCard.Text);
            labAddress.Text = I18N.GetString(labAddress.Text);
            foreach (GridColumn column in superGridControl1.PrimaryGrid.Columns)
            {
                // Headers are looked up by column name, which keeps the source-language title, so
                // calling this again never translates an already translated header.
                column.HeaderText = I18N.GetString(column.Name);
            }
        }

        private void ShowWanted(Wanted[] wanteds)
        {
            superGridControl1.PrimaryGrid.Rows.Clear();
            // Rows are cleared before the null check, so a null array leaves an empty grid rather
            // than the old rows.
            if (wanteds == null) return;
            foreach (Wanted wt in wanteds)
            {
                // Cell order must match the column list: name, gender, accent, birth date, ID
                // number, height, wanted time, address, note.
                superGridControl1.PrimaryGrid.Rows.Add(new GridRow(wt.Name, wt.Gender, wt.Accent, wt.Birthday, wt.IDnumber, wt.High, wt.WantedTime, wt.Address, wt.BodyTag));
            }
        }

        private void frmBlacklist_Load(object sender, EventArgs e)
        {
            ShowWanted(bll.GetAllWantedBySQL());
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            foreach (GridRow row in superGridControl1.PrimaryGrid.Rows)
            {
                // WantedBLL decides each row's visibility from the three trimmed filter values.
                // Rows are never removed, so a later search with other values can show them again.
                row.Visible = bll.JudgeVisibleByNameAndIDCard(row, txtName.Text.Trim(), txtIDCard.Text.Trim(), txtAddress.Text.Trim());
            }
        }

        private void btnUpdate_Click(object sender, EventArgs e)
        {
            frmUpdate frm = new frmUpdate(this);
            frm.ShowDialog();
        }

        private void btnImport_Click(object sender, EventArgs e)
        {
            using (OpenFileDialog file = new OpenFileDialog())
            {
                file.Filter = "Excel(*.xls)|*.xls";
                if (file.ShowDialog() != DialogResult.OK) return;
                try
                {
                    Wanted[] wanteds = bll.GetAllWantedByExcel(file.FileName);
                    // A null result means the workbook had no data; the grid keeps its current
                    // rows in that case.
                    if (wanteds == null)
                    {
                        MessageBox.Show(I18N.GetString("文件中没有数据！"), I18N.GetString("提示"));
                        return;
                    }
                    ShowWanted(wanteds);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(I18N.GetString("导入失败！") + "\n" + ex.Message, I18N.GetString("提示"));
                }
            }
        }

        private void btnExport_Click(object sender, EventArgs e)
        {
            using (SaveFileDialog file = new SaveFileDialog())
            {
                file.Filter = "Excel(*.xls)|*.xls";
                file.FileName = I18N.GetString("通缉犯") + ".xls";
                if (file.ShowDialog() != DialogResult.OK) return;
                // The grid itself is passed, so whatever it currently holds, from the database or
                // from an import, is what gets saved.
                bll.SaveWanted(file.FileName, superGridControl1.PrimaryGrid);
                MessageBox.Show(I18N.GetString("导出成功！"), I18N.GetString("提示"));
            }
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.btnSearch = new DevComponents.DotNetBar.ButtonItem();
            this.btnUpdate = new DevComponents.DotNetBar.ButtonItem();
            this.btnImport = new DevComponents.DotNetBar.ButtonItem();
            this.btnExport = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.labName = new Label();
            this.labIDCard = new Label();
            this.labAddress = new Label();
            this.txtName = new TextBox();
            this.txtIDCard = new TextBox();
            this.txtAddress = new TextBox();
            this.superGridControl1 = new SuperGridControl();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            this.SuspendLayout();
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] { btnSearch, btnUpdate, btnImport, btnExport, btnExit });
            this.bar.Text = "通缉犯查询";
            string[] texts = { "搜索", "更新", "导入", "导出", "退出" };
            EventHandler[] handlers = { btnSearch_Click, btnUpdate_Click, btnImport_Click, btnExport_Click, btnExit_Click };
            DevComponents.DotNetBar.ButtonItem[] items = { btnSearch, btnUpdate, btnImport, btnExport, btnExit };
            for (int i = 0; i < items.Length; i++)
            {
                items[i].Name = "btn" + i;
                items[i].Text = texts[i];
                items[i].Click += handlers[i];
            }
            Label[] labels = { labName, labIDCard, labAddress };
            TextBox[] boxes = { txtName, txtIDCard, txtAddress };
            string[] labelTexts = { "姓名：", "身份证号码：", "户籍地址：" };
            for (int i = 0; i < labels.Length; i++)
            {
                labels[i].Text = labelTexts[i];
                labels[i].Location = new Point(10 + i * 260, 55);
                labels[i].Size = new Size(90, 21);
                labels[i].TextAlign = ContentAlignment.MiddleRight;
                boxes[i].Location = new Point(105 + i * 260, 55);
                boxes[i].Size = new Size(150, 21);
                this.Controls.Add(labels[i]);
                this.Controls.Add(boxes[i]);
            }
            foreach (string name in new string[] { "姓名", "性别", "方言口音", "出生日期", "身份证号码", "身高", "通缉时间", "户籍地址", "备注" })
            {
                GridColumn column = new GridColumn(name);
                column.Width = 105;
                this.superGridControl1.PrimaryGrid.Columns.Add(column);
            }
            this.superGridControl1.PrimaryGrid.ReadOnly = true;
            this.superGridControl1.PrimaryGrid.ShowRowHeaders = false;
            this.superGridControl1.PrimaryGrid.SelectionGranularity = SelectionGranularity.Row;
            this.superGridControl1.Name = "superGridControl1";
            this.superGridControl1.Location = new Point(10, 90);
            this.superGridControl1.Size = new Size(988, 590);
            this.superGridControl1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.Controls.Add(this.superGridControl1);
            this.Name = "frmBlacklist";
            this.Text = "通缉犯查询";
            this.Load += new EventHandler(this.frmBlacklist_Load);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}

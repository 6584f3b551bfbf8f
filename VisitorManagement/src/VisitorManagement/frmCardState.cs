/*
 * Lists card write and delete jobs from CardStateBLL in a read-only grid. Load and the refresh
 * button both rebuild the grid from scratch, and each row carries its CardState object in Tag.
 * GetStateText is public and static, so it can turn a state code into display text without a form
 * instance.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar.SuperGrid;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 卡片上传状态：最近500条写卡、删卡记录
    /// </summary>
    public class frmCardState : frmStyle
    {
        private CardStateBLL bll = new CardStateBLL();
        private SuperGridControl superGridControl1;
        private DevComponents.DotNetBar.ButtonX btnRefresh;
        private DevComponents.DotNetBar.ButtonX btnClose;

        public frmCardState()
        {
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("卡片上传状态");
            foreach (GridColumn column in superGridControl1.PrimaryGrid.Columns)
            {
                column.HeaderText = I18N.GetString(column.Name);
            }
            btnRefresh.Text = I18N.GetString(btnRefresh.Text);
            btnClose.Text = I18N.GetString(btnClose.Text);
        }

        /// <summary>
        /// VisitorCardState.CardState 的文字
        /// </summary>
        public static string GetStateText(int state)
        {
            switch (state)
            {
                case 0: return I18N.GetString("上传中");
                case 1: return I18N.GetString("上传成功");
                case 2: return I18N.GetString("密码错误");
                case 3: return I18N.GetString("通讯超时");
                case 4: return I18N.GetString("打开端口失败");
                case 5: return I18N.GetString("已失效");
            }
            // Codes outside 0 to 5 fall through to their number as text; for example, state 7
            // shows "7" untranslated.
            return state.ToString();
        }

        private void LoadCardState()
        {
            superGridControl1.PrimaryGrid.Rows.Clear();
            foreach (CardState state in bll.GetCardStates())
            {
                // A DownOrDelete of 1 is shown as a write, and every other value is shown as a
                // delete. A missing EndDate shows an empty cell, for example for a job that is
                // still uploading.
                GridRow row = new GridRow(state.UserName, state.CardData, state.EquptName,
                    state.DownOrDelete == 1 ? I18N.GetString("写卡") : I18N.GetString("删卡"),
                    GetStateText(state.State), state.BeginDate.ToString("yyyy/MM/dd HH:mm:ss"),
                    state.EndDate.HasValue ? state.EndDate.Value.ToString("yyyy/MM/dd HH:mm:ss") : string.Empty);
                // Keeping the source object in Tag lets code get the record back from a row
                // without parsing its cells.
                row.Tag = state;
                superGridControl1.PrimaryGrid.Rows.Add(row);
            }
        }

        private void frmCardState_Load(object sender, EventArgs e)
        {
            LoadCardState();
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            LoadCardState();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.superGridControl1 = new SuperGridControl();
            this.btnRefresh = new DevComponents.DotNetBar.ButtonX();
            this.btnClose = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            foreach (string name in new string[] { "姓名", "卡号", "设备", "操作", "状态", "开始时间", "结束时间" })
            {
                GridColumn column = new GridColumn(name);
                column.Width = name.EndsWith("时间") ? 140 : 90;
                this.superGridControl1.PrimaryGrid.Columns.Add(column);
            }
            this.superGridControl1.PrimaryGrid.ReadOnly = true;
            this.superGridControl1.PrimaryGrid.ShowRowHeaders = false;
            this.superGridControl1.PrimaryGrid.SelectionGranularity = SelectionGranularity.Row;
            this.superGridControl1.Name = "superGridControl1";
            this.superGridControl1.Location = new Point(15, 45);
            this.superGridControl1.Size = new Size(770, 400);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Text = "刷新";
            this.btnRefresh.Location = new Point(585, 455);
            this.btnRefresh.Size = new Size(90, 28);
            this.btnRefresh.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnRefresh.Click += new EventHandler(this.btnRefresh_Click);
            this.btnClose.Name = "btnClose";
            this.btnClose.Text = "关闭";
            this.btnClose.Location = new Point(695, 455);
            this.btnClose.Size = new Size(90, 28);
            this.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnClose.Click += new EventHandler(this.btnClose_Click);
            this.Controls.Add(this.superGridControl1);
            this.Controls.Add(this.btnRefresh);
            this.Controls.Add(this.btnClose);
            this.ClientSize = new Size(800, 500);
            this.Name = "frmCardState";
            this.Load += new EventHandler(this.frmCardState_Load);
            this.ResumeLayout(false);
        }
    }
}

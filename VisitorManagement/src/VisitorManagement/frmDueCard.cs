/*
 * Lists, from DueCardBLL, cards whose permission has expired without being returned, in a
 * read-only grid that fills the form. Selected rows are marked lost one by one through the DueCard
 * object kept in each row's Tag. The grid is then reloaded, and frmMainUI reloads its list of
 * visitors who have not left, so both views agree.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar.SuperGrid;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 过期卡：列出权限已到期而未归还的卡，可将选中的卡挂失
    /// </summary>
    public class frmDueCard : frmMDIStyle
    {
        private frmMainUI fmUI;
        private DueCardBLL bll = new DueCardBLL();
        private DevComponents.DotNetBar.ButtonItem btnLostCard;
        private DevComponents.DotNetBar.ButtonItem btnRefresh;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private SuperGridControl superGridControl1;

        public frmDueCard(frmMainUI fmUI)
        {
            this.fmUI = fmUI;
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.bar.Text = I18N.GetString(this.bar.Text);
            btnLostCard.Text = I18N.GetString(btnLostCard.Text);
            btnRefresh.Text = I18N.GetString(btnRefresh.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            foreach (GridColumn column in superGridControl1.PrimaryGrid.Columns)
            {
                column.HeaderText = I18N.GetString(column.Name);
            }
        }

        private void LoadDueCard()
        {
            superGridControl1.PrimaryGrid.Rows.Clear();
            foreach (DueCard card in bll.GetDueCards())
            {
                GridRow row = new GridRow(card.UserName, card.CardData, card.TeamName,
                    card.CheckInTime.ToString("yyyy/MM/dd HH:mm:ss"), card.DueTime.ToString("yyyy/MM/dd HH:mm:ss"));
                // btnLostCard_Click casts Tag back to DueCard, so every row in this grid must be
                // created here with that object attached.
                row.Tag = card;
                superGridControl1.PrimaryGrid.Rows.Add(row);
            }
        }

        private void frmDueCard_Load(object sender, EventArgs e)
        {
            LoadDueCard();
        }

        private void btnLostCard_Click(object sender, EventArgs e)
        {
            SelectedElementCollection rows = superGridControl1.GetSelectedRows();
            // With no selection, nothing is changed and nothing is reloaded.
            if (rows.Count == 0)
            {
                MessageBox.Show(I18N.GetString("请选中需要挂失的卡！"), I18N.GetString("提示"));
                return;
            }
            foreach (GridRow row in rows)
            {
                bll.LostCard((DueCard)row.Tag);
            }
            // The reload comes after every selected row is processed rather than once per row,
            // because it clears the grid rows the loop is still enumerating.
            LoadDueCard();
            fmUI.LoadNoLeaveVisitor();
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            LoadDueCard();
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.btnLostCard = new DevComponents.DotNetBar.ButtonItem();
            this.btnRefresh = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.superGridControl1 = new SuperGridControl();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            this.SuspendLayout();
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] { this.btnLostCard, this.btnRefresh, this.btnExit });
            this.bar.Text = "过期卡";
            this.btnLostCard.Name = "btnLostCard";
            this.btnLostCard.Text = "挂失";
            this.btnLostCard.Click += new EventHandler(this.btnLostCard_Click);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Text = "刷新";
            this.btnRefresh.Click += new EventHandler(this.btnRefresh_Click);
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出";
            this.btnExit.Click += new EventHandler(this.btnExit_Click);
            foreach (string name in new string[] { "姓名", "卡号", "分组", "登记时间", "到期时间" })
            {
                GridColumn column = new GridColumn(name);
                column.Width = 170;
                this.superGridControl1.PrimaryGrid.Columns.Add(column);
            }
            this.superGridControl1.PrimaryGrid.ReadOnly = true;
            this.superGridControl1.PrimaryGrid.ShowRowHeaders = false;
            this.superGridControl1.PrimaryGrid.SelectionGranularity = SelectionGranularity.Row;
            this.superGridControl1.Name = "superGridControl1";
            this.superGridControl1.Dock = DockStyle.Fill;
            this.Controls.Add(this.superGridControl1);
            this.Controls.SetChildIndex(this.superGridControl1, 0);
            this.Name = "frmDueCard";
            this.Text = "过期卡";
            this.Load += new EventHandler(this.frmDueCard_Load);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            this.ResumeLayout(false);
        }
    }
}

/*
 * Restores the database from a backup file the user picks. Choosing a file fills the list with the
 * backups that bll.GetRecoverList finds in it. After a Yes/No confirmation, Restore passes the
 * file path and the chosen backup's Index to bll.RestoreSqlDataBase and closes the form on
 * success. The recoverList array and the list box rows share positions, so the selected row index
 * picks the backup.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 从备份文件恢复数据库：列出文件中的备份，恢复选中的一个
    /// </summary>
    public class frmRestore : frmStyle
    {
        private BeginBLL bll = new BeginBLL();
        /// <summary>
        /// Backups of the loaded file, in the same order as the rows of lstBackup; null before any
        /// file is loaded and after a file is rejected.
        /// </summary>
        private RecoverList[] recoverList;
        private Label labPath;
        private TextBox txtPath;
        private DevComponents.DotNetBar.ButtonX btnSelectPath;
        private ListBox lstBackup;
        private DevComponents.DotNetBar.ButtonX btnRestore;
        private DevComponents.DotNetBar.ButtonX btnCancel;

        public frmRestore()
        {
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("恢复数据库");
            labPath.Text = I18N.GetString(labPath.Text);
            btnSelectPath.Text = I18N.GetString(btnSelectPath.Text);
            btnRestore.Text = I18N.GetString(btnRestore.Text);
            btnCancel.Text = I18N.GetString(btnCancel.Text);
        }

        private void btnSelectPath_Click(object sender, EventArgs e)
        {
            using (OpenFileDialog dlg = new OpenFileDialog())
            {
                dlg.Filter = I18N.GetString("备份文件") + "(*.bak)|*.bak|" + I18N.GetString("所有文件") + "(*.*)|*.*";
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    txtPath.Text = dlg.FileName;
                    LoadRecoverList();
                }
            }
        }

        /// <summary>
        /// 列出备份文件中的各个备份（名称和时间）
        /// </summary>
        private void LoadRecoverList()
        {
            lstBackup.Items.Clear();
            recoverList = bll.GetRecoverList(txtPath.Text.Trim());
            // A null result is reported as an invalid file and leaves recoverList null, so
            // btnRestore_Click refuses to restore.
            if (recoverList == null)
            {
                MessageBox.Show(I18N.GetString("不是有效的备份文件"), I18N.GetString("提示"));
                return;
            }
            foreach (RecoverList item in recoverList)
            {
                lstBackup.Items.Add(item.Index + "  " + item.Name + "  " + item.Time.ToString("yyyy/MM/dd HH:mm:ss"));
            }
            // Selects the last backup, so three entries select index 2; an empty array sets -1,
            // which means no selection, and restore then refuses.
            lstBackup.SelectedIndex = lstBackup.Items.Count - 1;
        }

        private void btnRestore_Click(object sender, EventArgs e)
        {
            if (recoverList == null || lstBackup.SelectedIndex < 0)
            {
                MessageBox.Show(I18N.GetString("请选择要恢复的备份"), I18N.GetString("提示"));
                return;
            }
            if (MessageBox.Show(I18N.GetString("恢复会覆盖当前数据库的全部数据，确定恢复？"), I18N.GetString("提示"), MessageBoxButtons.YesNo) != DialogResult.Yes)
            {
                return;
            }
            try
            {
                // Passes the backup's own Index rather than its list position; txtPath is
                // read-only, so it still names the file the list came from.
                bll.RestoreSqlDataBase(txtPath.Text.Trim(), recoverList[lstBackup.SelectedIndex].Index);
                MessageBox.Show(I18N.GetString("恢复成功！"), I18N.GetString("提示"));
                this.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("恢复失败！\r\n错误信息：") + ex.Message, I18N.GetString("提示"));
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.labPath = new Label();
            this.txtPath = new TextBox();
            this.btnSelectPath = new DevComponents.DotNetBar.ButtonX();
            this.lstBackup = new ListBox();
            this.btnRestore = new DevComponents.DotNetBar.ButtonX();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            this.labPath.Text = "备份文件：";
            this.labPath.Location = new Point(20, 60);
            this.labPath.Size = new Size(80, 21);
            this.labPath.TextAlign = ContentAlignment.MiddleRight;
            this.txtPath.Name = "txtPath";
            this.txtPath.Location = new Point(105, 60);
            this.txtPath.Size = new Size(250, 21);
            this.txtPath.ReadOnly = true;
            this.btnSelectPath.Name = "btnSelectPath";
            this.btnSelectPath.Text = "浏览";
            this.btnSelectPath.Location = new Point(365, 58);
            this.btnSelectPath.Size = new Size(60, 25);
            this.btnSelectPath.Click += new EventHandler(this.btnSelectPath_Click);
            this.lstBackup.Name = "lstBackup";
            this.lstBackup.Location = new Point(25, 95);
            this.lstBackup.Size = new Size(400, 100);
            this.btnRestore.Name = "btnRestore";
            this.btnRestore.Text = "恢复";
            this.btnRestore.Location = new Point(130, 210);
            this.btnRestore.Size = new Size(90, 28);
            this.btnRestore.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnRestore.Click += new EventHandler(this.btnRestore_Click);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Location = new Point(240, 210);
            this.btnCancel.Size = new Size(90, 28);
            this.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.Controls.Add(this.labPath);
            this.Controls.Add(this.txtPath);
            this.Controls.Add(this.btnSelectPath);
            this.Controls.Add(this.lstBackup);
            this.Controls.Add(this.btnRestore);
            this.Controls.Add(this.btnCancel);
            this.ClientSize = new Size(450, 260);
            this.Name = "frmRestore";
            this.ResumeLayout(false);
        }
    }
}

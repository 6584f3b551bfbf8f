/*
 * Lets the operator pick a .bak file path and writes a database backup there through BeginBLL. The
 * path box can be filled by the browse dialog or typed by hand. The backup handler reads it only
 * when clicked, trims it and refuses an empty value. On success the form closes; on any exception
 * it stays open and shows the message.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 备份数据库到选定的文件
    /// </summary>
    public class frmBackup : frmStyle
    {
        private BeginBLL bll = new BeginBLL();
        private Label labPath;
        private TextBox txtPath;
        private DevComponents.DotNetBar.ButtonX btnSelectPath;
        private DevComponents.DotNetBar.ButtonX btnBackup;
        private DevComponents.DotNetBar.ButtonX btnCancel;

        public frmBackup()
        {
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("备份数据库");
            labPath.Text = I18N.GetString(labPath.Text);
            btnSelectPath.Text = I18N.GetString(btnSelectPath.Text);
            btnBackup.Text = I18N.GetString(btnBackup.Text);
            btnCancel.Text = I18N.GetString(btnCancel.Text);
        }

        private void btnSelectPath_Click(object sender, EventArgs e)
        {
            using (SaveFileDialog dlg = new SaveFileDialog())
            {
                dlg.Filter = I18N.GetString("备份文件") + "(*.bak)|*.bak";
                // The default name is the database name, an underscore and a yyyyMMddHHmmss stamp
                // in 24-hour time, so two backups taken a second apart get different names.
                dlg.FileName = MySQLHelper.SqlHelper.DBName + "_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".bak";
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    txtPath.Text = dlg.FileName;
                }
            }
        }

        private void btnBackup_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(txtPath.Text.Trim()))
            {
                MessageBox.Show(I18N.GetString("请选择备份文件的保存路径"), I18N.GetString("提示"));
                return;
            }
            try
            {
                // Any exception from the save lands in the catch below, so the form closes only
                // after a backup call that returned normally.
                bll.SaveSqlDataBase(txtPath.Text.Trim());
                MessageBox.Show(I18N.GetString("备份成功！"), I18N.GetString("提示"));
                this.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("备份失败！\r\n错误信息：") + ex.Message, I18N.GetString("提示"));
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
            this.btnBackup = new DevComponents.DotNetBar.ButtonX();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            this.labPath.Text = "备份文件：";
            this.labPath.Location = new Point(20, 60);
            this.labPath.Size = new Size(80, 21);
            this.labPath.TextAlign = ContentAlignment.MiddleRight;
            this.txtPath.Name = "txtPath";
            this.txtPath.Location = new Point(105, 60);
            this.txtPath.Size = new Size(250, 21);
            this.btnSelectPath.Name = "btnSelectPath";
            this.btnSelectPath.Text = "浏览";
            this.btnSelectPath.Location = new Point(365, 58);
            this.btnSelectPath.Size = new Size(60, 25);
            this.btnSelectPath.Click += new EventHandler(this.btnSelectPath_Click);
            this.btnBackup.Name = "btnBackup";
            this.btnBackup.Text = "备份";
            this.btnBackup.Location = new Point(130, 105);
            this.btnBackup.Size = new Size(90, 28);
            this.btnBackup.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnBackup.Click += new EventHandler(this.btnBackup_Click);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Location = new Point(240, 105);
            this.btnCancel.Size = new Size(90, 28);
            this.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.Controls.Add(this.labPath);
            this.Controls.Add(this.txtPath);
            this.Controls.Add(this.btnSelectPath);
            this.Controls.Add(this.btnBackup);
            this.Controls.Add(this.btnCancel);
            this.ClientSize = new Size(450, 155);
            this.Name = "frmBackup";
            this.ResumeLayout(false);
        }
    }
}

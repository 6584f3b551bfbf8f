/*
 * Shows the program name and the running assembly's version in a small dialog, and its OK button
 * closes it. The constructor builds the controls first, then UpdateTexts swaps each text for its
 * I18N lookup.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 关于：程序名称和版本
    /// </summary>
    public class frmAbout : frmStyle
    {
        private Label labName;
        private Label labVersion;
        private DevComponents.DotNetBar.ButtonX btnOK;

        public frmAbout()
        {
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("关于");
            labName.Text = I18N.GetString(labName.Text);
            // The version comes from the executing assembly's metadata at construction, so it
            // matches the built binary; the label has no designer text to use as a key.
            labVersion.Text = I18N.GetString("版本：") + Assembly.GetExecutingAssembly().GetName().Version;
            btnOK.Text = I18N.GetString(btnOK.Text);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.labName = new Label();
            this.labVersion = new Label();
            this.btnOK = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            this.labName.Text = "访客管理系统";
            this.labName.Font = new Font("宋体", 14F);
            this.labName.Location = new Point(20, 55);
            this.labName.Size = new Size(300, 30);
            this.labName.TextAlign = ContentAlignment.MiddleCenter;
            this.labVersion.Location = new Point(20, 90);
            this.labVersion.Size = new Size(300, 24);
            this.labVersion.TextAlign = ContentAlignment.MiddleCenter;
            this.btnOK.Name = "btnOK";
            this.btnOK.Text = "确定";
            this.btnOK.Location = new Point(125, 125);
            this.btnOK.Size = new Size(90, 28);
            this.btnOK.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
            this.Controls.Add(this.labName);
            this.Controls.Add(this.labVersion);
            this.Controls.Add(this.btnOK);
            this.AcceptButton = this.btnOK;
            this.ClientSize = new Size(340, 175);
            this.Name = "frmAbout";
            this.ResumeLayout(false);
        }
    }
}

/*
 * Asks the operator to confirm, in one of two modes chosen by the constructor. Built with the main
 * window, OK closes this dialog and then calls ChangeOperator on it. Built with a closing event's
 * arguments, Cancel sets Cancel on them so the close that opened the dialog is stopped, while OK
 * just closes and lets that close go ahead.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 切换操作员或退出系统的确认：由主窗口打开时确认后切换操作员；
    /// 由关闭事件打开时，取消则阻止关闭
    /// </summary>
    public class frmClose : frmStyle
    {
        private frmMain main;
        private CancelEventArgs closing;
        private Label labMessage;
        private DevComponents.DotNetBar.ButtonX btnOK;
        private DevComponents.DotNetBar.ButtonX btnCancel;

        public frmClose(frmMain main)
        {
            this.main = main;
            InitializeComponent();
            // The message is set before UpdateTexts because that method translates the label's
            // current text.
            labMessage.Text = "确定切换操作员？";
            UpdateTexts();
        }

        public frmClose(CancelEventArgs e)
        {
            this.closing = e;
            InitializeComponent();
            labMessage.Text = "确定退出系统？";
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("提示");
            labMessage.Text = I18N.GetString(labMessage.Text);
            btnOK.Text = I18N.GetString(btnOK.Text);
            btnCancel.Text = I18N.GetString(btnCancel.Text);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            this.Close();
            // main is null in the exit mode, so the operator switch happens only in the mode built
            // with the main window.
            if (main != null)
            {
                main.ChangeOperator();
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            if (closing != null)
            {
                closing.Cancel = true;
            }
            this.Close();
        }

        private void InitializeComponent()
        {
            this.labMessage = new Label();
            this.btnOK = new DevComponents.DotNetBar.ButtonX();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            this.labMessage.Location = new Point(20, 55);
            this.labMessage.Size = new Size(300, 40);
            this.labMessage.TextAlign = ContentAlignment.MiddleCenter;
            this.labMessage.Name = "labMessage";
            this.btnOK.Name = "btnOK";
            this.btnOK.Text = "确定";
            this.btnOK.Location = new Point(70, 110);
            this.btnOK.Size = new Size(90, 28);
            this.btnOK.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Location = new Point(180, 110);
            this.btnCancel.Size = new Size(90, 28);
            this.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.Controls.Add(this.labMessage);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(340, 160);
            this.Name = "frmClose";
            this.ResumeLayout(false);
        }
    }
}

namespace VisitorManagement
{
    partial class frmSQLSetting
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        private void InitializeComponent()
        {
            this.radioWINAuthentication = new System.Windows.Forms.RadioButton();
            this.radioSQLAuthentication = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtSQLName = new System.Windows.Forms.TextBox();
            this.labUserID = new System.Windows.Forms.Label();
            this.labUserPsw = new System.Windows.Forms.Label();
            this.txtUseID = new System.Windows.Forms.TextBox();
            this.txtUserPsw = new System.Windows.Forms.TextBox();
            this.btnCon = new DevComponents.DotNetBar.ButtonX();
            this.btnExit = new DevComponents.DotNetBar.ButtonX();
            this.labCon = new System.Windows.Forms.Label();
            this.TxtDBAddr = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // radioWINAuthentication
            // 
            this.radioWINAuthentication.AutoSize = true;
            this.radioWINAuthentication.Location = new System.Drawing.Point(23, 20);
            this.radioWINAuthentication.Name = "radioWINAuthentication";
            this.radioWINAuthentication.Size = new System.Drawing.Size(113, 16);
            this.radioWINAuthentication.TabIndex = 0;
            this.radioWINAuthentication.TabStop = true;
            this.radioWINAuthentication.Text = "Windows身份验证";
            this.radioWINAuthentication.UseVisualStyleBackColor = true;
            this.radioWINAuthentication.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmSQLSetting_KeyDown);
            // 
            // radioSQLAuthentication
            // 
            this.radioSQLAuthentication.AutoSize = true;
            this.radioSQLAuthentication.Location = new System.Drawing.Point(162, 21);
            this.radioSQLAuthentication.Name = "radioSQLAuthentication";
            this.radioSQLAuthentication.Size = new System.Drawing.Size(137, 16);
            this.radioSQLAuthentication.TabIndex = 1;
            this.radioSQLAuthentication.TabStop = true;
            this.radioSQLAuthentication.Text = "SQL Server 身份验证";
            this.radioSQLAuthentication.UseVisualStyleBackColor = true;
            this.radioSQLAuthentication.CheckedChanged += new System.EventHandler(this.radioSQLAuthentication_CheckedChanged);
            this.radioSQLAuthentication.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmSQLSetting_KeyDown);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.radioSQLAuthentication);
            this.groupBox1.Controls.Add(this.radioWINAuthentication);
            this.groupBox1.Location = new System.Drawing.Point(29, 42);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(338, 51);
            this.groupBox1.TabIndex = 3;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "数据库验证模式";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(14, 108);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(148, 12);
            this.label2.TabIndex = 4;
            this.label2.Text = "数据库名称：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtSQLName
            // 
            this.txtSQLName.Location = new System.Drawing.Point(169, 105);
            this.txtSQLName.Name = "txtSQLName";
            this.txtSQLName.Size = new System.Drawing.Size(166, 21);
            this.txtSQLName.TabIndex = 2;
            this.txtSQLName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmSQLSetting_KeyDown);
            // 
            // labUserID
            // 
            this.labUserID.Location = new System.Drawing.Point(14, 135);
            this.labUserID.Name = "labUserID";
            this.labUserID.Size = new System.Drawing.Size(148, 12);
            this.labUserID.TabIndex = 8;
            this.labUserID.Text = "数据库用户名：";
            this.labUserID.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // labUserPsw
            // 
            this.labUserPsw.Location = new System.Drawing.Point(10, 163);
            this.labUserPsw.Name = "labUserPsw";
            this.labUserPsw.Size = new System.Drawing.Size(152, 12);
            this.labUserPsw.TabIndex = 9;
            this.labUserPsw.Text = "数据库用户密码：";
            this.labUserPsw.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtUseID
            // 
            this.txtUseID.ImeMode = System.Windows.Forms.ImeMode.Alpha;
            this.txtUseID.Location = new System.Drawing.Point(169, 132);
            this.txtUseID.Name = "txtUseID";
            this.txtUseID.Size = new System.Drawing.Size(166, 21);
            this.txtUseID.TabIndex = 3;
            this.txtUseID.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmSQLSetting_KeyDown);
            // 
            // txtUserPsw
            // 
            this.txtUserPsw.ImeMode = System.Windows.Forms.ImeMode.Alpha;
            this.txtUserPsw.Location = new System.Drawing.Point(169, 160);
            this.txtUserPsw.Name = "txtUserPsw";
            this.txtUserPsw.Size = new System.Drawing.Size(166, 21);
            this.txtUserPsw.TabIndex = 4;
            this.txtUserPsw.UseSystemPasswordChar = true;
            this.txtUserPsw.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmSQLSetting_KeyDown);
            // 
            // btnCon
            // 
            this.btnCon.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnCon.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnCon.Location = new System.Drawing.Point(187, 220);
            this.btnCon.Name = "btnCon";
            this.btnCon.Size = new System.Drawing.Size(75, 23);
            this.btnCon.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnCon.TabIndex = 5;
            this.btnCon.Text = "连接";
            this.btnCon.Click += new System.EventHandler(this.btnCon_Click);
            // 
            // btnExit
            // 
            this.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnExit.Location = new System.Drawing.Point(278, 220);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(75, 23);
            this.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnExit.TabIndex = 6;
            this.btnExit.Text = "退出";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // labCon
            // 
            this.labCon.AutoSize = true;
            this.labCon.ForeColor = System.Drawing.Color.DodgerBlue;
            this.labCon.Location = new System.Drawing.Point(8, 228);
            this.labCon.Name = "labCon";
            this.labCon.Size = new System.Drawing.Size(35, 12);
            this.labCon.TabIndex = 16;
            this.labCon.Text = "State";
            // 
            // TxtDBAddr
            // 
            this.TxtDBAddr.Location = new System.Drawing.Point(169, 187);
            this.TxtDBAddr.Name = "TxtDBAddr";
            this.TxtDBAddr.Size = new System.Drawing.Size(166, 21);
            this.TxtDBAddr.TabIndex = 35;
            this.TxtDBAddr.Text = ".";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(14, 190);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(148, 12);
            this.label1.TabIndex = 36;
            this.label1.Text = "数据库地址：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // frmSQLSetting
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(396, 257);
            this.Controls.Add(this.TxtDBAddr);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.labCon);
            this.Controls.Add(this.txtUserPsw);
            this.Controls.Add(this.txtUseID);
            this.Controls.Add(this.labUserPsw);
            this.Controls.Add(this.btnExit);
            this.Controls.Add(this.labUserID);
            this.Controls.Add(this.btnCon);
            this.Controls.Add(this.txtSQLName);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.groupBox1);
            this.DoubleBuffered = true;
            this.Name = "frmSQLSetting";
            this.Load += new System.EventHandler(this.frmSQLSetting_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmSQLSetting_KeyDown);
            this.Controls.SetChildIndex(this.groupBox1, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            this.Controls.SetChildIndex(this.txtSQLName, 0);
            this.Controls.SetChildIndex(this.btnCon, 0);
            this.Controls.SetChildIndex(this.labUserID, 0);
            this.Controls.SetChildIndex(this.btnExit, 0);
            this.Controls.SetChildIndex(this.labUserPsw, 0);
            this.Controls.SetChildIndex(this.txtUseID, 0);
            this.Controls.SetChildIndex(this.txtUserPsw, 0);
            this.Controls.SetChildIndex(this.labCon, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.TxtDBAddr, 0);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.RadioButton radioWINAuthentication;
        private System.Windows.Forms.RadioButton radioSQLAuthentication;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtSQLName;
        private System.Windows.Forms.Label labUserID;
        private System.Windows.Forms.Label labUserPsw;
        private System.Windows.Forms.TextBox txtUseID;
        private System.Windows.Forms.TextBox txtUserPsw;
        private DevComponents.DotNetBar.ButtonX btnCon;
        private DevComponents.DotNetBar.ButtonX btnExit;
        private System.Windows.Forms.Label labCon;
        private System.Windows.Forms.TextBox TxtDBAddr;
        private System.Windows.Forms.Label label1;
    }
}

namespace VisitorManagement
{
    partial class frmLogin
    {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLogin));
            this.btnSQLSetting = new DevComponents.DotNetBar.ButtonX();
            this.labelX1 = new DevComponents.DotNetBar.LabelX();
            this.labelX2 = new DevComponents.DotNetBar.LabelX();
            this.txtPsw = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.btnFindPsw = new DevComponents.DotNetBar.ButtonX();
            this.chbRePsw = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.btnLogin = new DevComponents.DotNetBar.ButtonX();
            this.btnExit = new DevComponents.DotNetBar.ButtonX();
            this.touchKeyboard1 = new DevComponents.DotNetBar.Keyboard.TouchKeyboard();
            this.btnKeyBoard = new DevComponents.DotNetBar.ButtonX();
            this.panelControlKeyBoard = new System.Windows.Forms.Panel();
            this.cmbUserID = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.labTip = new System.Windows.Forms.Label();
            this.PicImage = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this.Imgs = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.PicImage)).BeginInit();
            this.SuspendLayout();
            // 
            // btnSQLSetting
            // 
            this.btnSQLSetting.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnSQLSetting.BackColor = System.Drawing.Color.Transparent;
            this.btnSQLSetting.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb;
            this.btnSQLSetting.Location = new System.Drawing.Point(412, 246);
            this.btnSQLSetting.Name = "btnSQLSetting";
            this.btnSQLSetting.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(5);
            this.btnSQLSetting.Size = new System.Drawing.Size(128, 27);
            this.btnSQLSetting.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.btnSQLSetting.TabIndex = 5;
            this.btnSQLSetting.Text = "服务器连接设置";
            this.btnSQLSetting.Click += new System.EventHandler(this.btnSQLSetting_Click);
            // 
            // labelX1
            // 
            this.labelX1.BackColor = System.Drawing.Color.Transparent;
            // 
            // 
            // 
            this.labelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.labelX1.ForeColor = System.Drawing.SystemColors.Control;
            this.labelX1.Location = new System.Drawing.Point(126, 207);
            this.labelX1.Name = "labelX1";
            this.labelX1.Size = new System.Drawing.Size(112, 23);
            this.labelX1.TabIndex = 2;
            this.labelX1.Text = " 用户名：";
            this.labelX1.TextAlignment = System.Drawing.StringAlignment.Far;
            // 
            // labelX2
            // 
            this.labelX2.BackColor = System.Drawing.Color.Transparent;
            // 
            // 
            // 
            this.labelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.labelX2.ForeColor = System.Drawing.SystemColors.Control;
            this.labelX2.Location = new System.Drawing.Point(117, 249);
            this.labelX2.Name = "labelX2";
            this.labelX2.Size = new System.Drawing.Size(121, 23);
            this.labelX2.TabIndex = 3;
            this.labelX2.Text = "用户密码：";
            this.labelX2.TextAlignment = System.Drawing.StringAlignment.Far;
            // 
            // txtPsw
            // 
            this.txtPsw.BackColor = System.Drawing.Color.White;
            // 
            // 
            // 
            this.txtPsw.Border.Class = "TextBoxBorder";
            this.txtPsw.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.txtPsw.Font = new System.Drawing.Font("宋体", 12F);
            this.txtPsw.ForeColor = System.Drawing.Color.Black;
            this.txtPsw.Location = new System.Drawing.Point(244, 246);
            this.txtPsw.MaxLength = 16;
            this.txtPsw.Name = "txtPsw";
            this.txtPsw.Size = new System.Drawing.Size(156, 26);
            this.txtPsw.TabIndex = 1;
            this.txtPsw.UseSystemPasswordChar = true;
            this.txtPsw.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtPsw_KeyDown);
            // 
            // btnFindPsw
            // 
            this.btnFindPsw.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnFindPsw.BackColor = System.Drawing.Color.Transparent;
            this.btnFindPsw.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb;
            this.btnFindPsw.Location = new System.Drawing.Point(325, 302);
            this.btnFindPsw.Name = "btnFindPsw";
            this.btnFindPsw.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(5);
            this.btnFindPsw.Size = new System.Drawing.Size(75, 29);
            this.btnFindPsw.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.btnFindPsw.TabIndex = 8;
            this.btnFindPsw.Text = "找回密码";
            this.btnFindPsw.Click += new System.EventHandler(this.btnFindPsw_Click);
            // 
            // chbRePsw
            // 
            this.chbRePsw.AutoSize = true;
            this.chbRePsw.BackColor = System.Drawing.Color.Transparent;
            // 
            // 
            // 
            this.chbRePsw.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.chbRePsw.Location = new System.Drawing.Point(285, 278);
            this.chbRePsw.Name = "chbRePsw";
            this.chbRePsw.Size = new System.Drawing.Size(76, 18);
            this.chbRePsw.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.chbRePsw.TabIndex = 6;
            this.chbRePsw.Text = "记住密码";
            this.chbRePsw.TextColor = System.Drawing.Color.White;
            // 
            // btnLogin
            // 
            this.btnLogin.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnLogin.BackColor = System.Drawing.Color.Transparent;
            this.btnLogin.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb;
            this.btnLogin.Location = new System.Drawing.Point(412, 203);
            this.btnLogin.Name = "btnLogin";
            this.btnLogin.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(5);
            this.btnLogin.Size = new System.Drawing.Size(61, 27);
            this.btnLogin.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.btnLogin.TabIndex = 3;
            this.btnLogin.Text = "登录";
            this.btnLogin.Click += new System.EventHandler(this.btnLogin_Click);
            // 
            // btnExit
            // 
            this.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnExit.BackColor = System.Drawing.Color.Transparent;
            this.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb;
            this.btnExit.Location = new System.Drawing.Point(479, 203);
            this.btnExit.Name = "btnExit";
            this.btnExit.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(5);
            this.btnExit.Size = new System.Drawing.Size(61, 27);
            this.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.btnExit.TabIndex = 4;
            this.btnExit.Text = "退出";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // touchKeyboard1
            // 
            this.touchKeyboard1.FloatingLocation = new System.Drawing.Point(600, 700);
            this.touchKeyboard1.FloatingSize = new System.Drawing.Size(0, 0);
            this.touchKeyboard1.Location = new System.Drawing.Point(0, 0);
            this.touchKeyboard1.Size = new System.Drawing.Size(740, 250);
            this.touchKeyboard1.Text = "虚拟键盘";
            // 
            // btnKeyBoard
            // 
            this.btnKeyBoard.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnKeyBoard.BackColor = System.Drawing.Color.Transparent;
            this.btnKeyBoard.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb;
            this.btnKeyBoard.Location = new System.Drawing.Point(244, 302);
            this.btnKeyBoard.Name = "btnKeyBoard";
            this.btnKeyBoard.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(5);
            this.btnKeyBoard.Size = new System.Drawing.Size(75, 29);
            this.btnKeyBoard.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.btnKeyBoard.TabIndex = 7;
            this.btnKeyBoard.Text = "显示键盘";
            this.btnKeyBoard.Click += new System.EventHandler(this.btnKeyBoard_Click);
            // 
            // panelControlKeyBoard
            // 
            this.panelControlKeyBoard.Location = new System.Drawing.Point(0, 0);
            this.panelControlKeyBoard.Name = "panelControlKeyBoard";
            this.panelControlKeyBoard.Size = new System.Drawing.Size(0, 0);
            this.panelControlKeyBoard.TabIndex = 10;
            // 
            // cmbUserID
            // 
            this.cmbUserID.DisplayMember = "Text";
            this.cmbUserID.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbUserID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUserID.Font = new System.Drawing.Font("宋体", 12F);
            this.cmbUserID.FormattingEnabled = true;
            this.cmbUserID.ItemHeight = 20;
            this.cmbUserID.Location = new System.Drawing.Point(244, 203);
            this.cmbUserID.Name = "cmbUserID";
            this.cmbUserID.Size = new System.Drawing.Size(156, 26);
            this.cmbUserID.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.cmbUserID.TabIndex = 2;
            this.cmbUserID.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtPsw_KeyDown);
            // 
            // labTip
            // 
            this.labTip.AutoSize = true;
            this.labTip.BackColor = System.Drawing.Color.Transparent;
            this.labTip.Font = new System.Drawing.Font("宋体", 12F);
            this.labTip.ForeColor = System.Drawing.Color.White;
            this.labTip.Location = new System.Drawing.Point(339, 153);
            this.labTip.Name = "labTip";
            this.labTip.Size = new System.Drawing.Size(96, 16);
            this.labTip.TabIndex = 12;
            this.labTip.Text = "正在连接...";
            // 
            // PicImage
            // 
            this.PicImage.BackColor = System.Drawing.Color.Transparent;
            this.PicImage.Location = new System.Drawing.Point(285, 137);
            this.PicImage.Name = "PicImage";
            this.PicImage.Size = new System.Drawing.Size(48, 48);
            this.PicImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PicImage.TabIndex = 13;
            this.PicImage.TabStop = false;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Font = new System.Drawing.Font("宋体", 30F);
            this.label1.ForeColor = System.Drawing.SystemColors.Control;
            this.label1.Location = new System.Drawing.Point(3, 40);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(713, 40);
            this.label1.TabIndex = 14;
            this.label1.Text = "智能访客管理系统";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Imgs
            // 
            this.Imgs.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("Imgs.ImageStream")));
            this.Imgs.TransparentColor = System.Drawing.Color.Transparent;
            this.Imgs.Images.SetKeyName(0, "登陆_连接成功.png");
            this.Imgs.Images.SetKeyName(1, "登陆_连接失败.png");
            // 
            // frmLogin
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(720, 495);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.PicImage);
            this.Controls.Add(this.labTip);
            this.Controls.Add(this.cmbUserID);
            this.Controls.Add(this.panelControlKeyBoard);
            this.Controls.Add(this.btnExit);
            this.Controls.Add(this.btnLogin);
            this.Controls.Add(this.chbRePsw);
            this.Controls.Add(this.btnKeyBoard);
            this.Controls.Add(this.btnFindPsw);
            this.Controls.Add(this.txtPsw);
            this.Controls.Add(this.labelX2);
            this.Controls.Add(this.labelX1);
            this.Controls.Add(this.btnSQLSetting);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLogin";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "智能访客管理系统 V6.10";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmLogin_FormClosed);
            this.Load += new System.EventHandler(this.frmLogin_Load);
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.frmLogin_MouseDown);
            this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.frmLogin_MouseMove);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.frmLogin_MouseUp);
            ((System.ComponentModel.ISupportInitialize)(this.PicImage)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevComponents.DotNetBar.ButtonX btnSQLSetting;
        private DevComponents.DotNetBar.LabelX labelX1;
        private DevComponents.DotNetBar.LabelX labelX2;
        private DevComponents.DotNetBar.Controls.TextBoxX txtPsw;
        private DevComponents.DotNetBar.ButtonX btnFindPsw;
        private DevComponents.DotNetBar.Controls.CheckBoxX chbRePsw;
        private DevComponents.DotNetBar.ButtonX btnLogin;
        private DevComponents.DotNetBar.ButtonX btnExit;
        private DevComponents.DotNetBar.Keyboard.TouchKeyboard touchKeyboard1;
        private DevComponents.DotNetBar.ButtonX btnKeyBoard;
        private System.Windows.Forms.Panel panelControlKeyBoard;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbUserID;
        private System.Windows.Forms.Label labTip;
        private System.Windows.Forms.PictureBox PicImage;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ImageList Imgs;
    }
}

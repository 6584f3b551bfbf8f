namespace VisitorManagement
{
    partial class frmMain
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private DevComponents.DotNetBar.ButtonItem buttonItem11;
        private DevComponents.DotNetBar.ButtonItem buttonItem12;
        private DevComponents.DotNetBar.ButtonItem btnSystemSetting;
        private DevComponents.DotNetBar.ButtonItem btnViewLog;
        private DevComponents.DotNetBar.ButtonItem btnChangeOperator;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private DevComponents.DotNetBar.ButtonItem buttonItem7;
        private DevComponents.DotNetBar.ButtonItem btnManageOperator;
        private DevComponents.DotNetBar.ButtonItem buttonItem19;
        private DevComponents.DotNetBar.ButtonItem btnVisitorManager;
        private DevComponents.DotNetBar.ButtonItem btnStatement;
        private DevComponents.DotNetBar.ButtonItem btnBackups;
        private DevComponents.DotNetBar.ButtonItem btnRestore;
        private DevComponents.DotNetBar.ButtonItem btnPermission;
        private DevComponents.DotNetBar.ButtonItem btnBlacklist;
        private DevComponents.DotNetBar.ButtonItem btnStatistices;
        private DevComponents.DotNetBar.ButtonItem btnCheckIn;
        private DevComponents.DotNetBar.ButtonItem btnDestroyCard;
        private DevComponents.DotNetBar.ButtonItem btnLostCard;
        private System.Windows.Forms.Panel PnlTop;
        private System.Windows.Forms.Panel panel1;
        private DevComponents.DotNetBar.Bar BrMenu;
        private System.Windows.Forms.Panel panel2;
        private DevComponents.DotNetBar.LabelItem LblUserInfo;
        private System.Windows.Forms.Label LblCaption;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label LblDate;
        private DevComponents.DotNetBar.ButtonX btnExit1;
        private DevComponents.DotNetBar.ButtonX btnHelpList;
        private DevComponents.DotNetBar.ButtonItem btnHelp;
        private DevComponents.DotNetBar.ButtonItem btnAbout;
        private DevComponents.DotNetBar.LabelItem labelItem5;
        private DevComponents.DotNetBar.LabelItem labelItem1;
        private DevComponents.DotNetBar.LabelItem labelItem2;
        private DevComponents.DotNetBar.LabelItem labelItem3;
        private DevComponents.DotNetBar.LabelItem labelItem4;
        private DevComponents.DotNetBar.LabelItem LblVisitorCount;


        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.buttonItem11 = new DevComponents.DotNetBar.ButtonItem();
            this.btnSystemSetting = new DevComponents.DotNetBar.ButtonItem();
            this.btnViewLog = new DevComponents.DotNetBar.ButtonItem();
            this.btnChangeOperator = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem19 = new DevComponents.DotNetBar.ButtonItem();
            this.btnVisitorManager = new DevComponents.DotNetBar.ButtonItem();
            this.btnPermission = new DevComponents.DotNetBar.ButtonItem();
            this.btnBlacklist = new DevComponents.DotNetBar.ButtonItem();
            this.btnStatement = new DevComponents.DotNetBar.ButtonItem();
            this.btnStatistices = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem7 = new DevComponents.DotNetBar.ButtonItem();
            this.btnCheckIn = new DevComponents.DotNetBar.ButtonItem();
            this.btnDestroyCard = new DevComponents.DotNetBar.ButtonItem();
            this.btnLostCard = new DevComponents.DotNetBar.ButtonItem();
            this.btnManageOperator = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem12 = new DevComponents.DotNetBar.ButtonItem();
            this.btnBackups = new DevComponents.DotNetBar.ButtonItem();
            this.btnRestore = new DevComponents.DotNetBar.ButtonItem();
            this.PnlTop = new System.Windows.Forms.Panel();
            this.BrMenu = new DevComponents.DotNetBar.Bar();
            this.LblUserInfo = new DevComponents.DotNetBar.LabelItem();
            this.labelItem5 = new DevComponents.DotNetBar.LabelItem();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            this.labelItem2 = new DevComponents.DotNetBar.LabelItem();
            this.labelItem3 = new DevComponents.DotNetBar.LabelItem();
            this.labelItem4 = new DevComponents.DotNetBar.LabelItem();
            this.LblVisitorCount = new DevComponents.DotNetBar.LabelItem();
            this.panel1 = new System.Windows.Forms.Panel();
            this.LblCaption = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.btnHelpList = new DevComponents.DotNetBar.ButtonX();
            this.btnHelp = new DevComponents.DotNetBar.ButtonItem();
            this.btnAbout = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit1 = new DevComponents.DotNetBar.ButtonX();
            this.LblDate = new System.Windows.Forms.Label();
            this.PnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.BrMenu)).BeginInit();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonItem11
            // 
            this.buttonItem11.AutoExpandOnClick = true;
            this.buttonItem11.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.buttonItem11.ForeColor = System.Drawing.Color.White;
            this.buttonItem11.HotForeColor = System.Drawing.Color.White;
            this.buttonItem11.Image = ((System.Drawing.Image)(resources.GetObject("buttonItem11.Image")));
            this.buttonItem11.ImageFixedSize = new System.Drawing.Size(24, 24);
            this.buttonItem11.Name = "buttonItem11";
            this.buttonItem11.ShowSubItems = false;
            this.buttonItem11.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.btnSystemSetting,
            this.btnViewLog,
            this.btnChangeOperator,
            this.btnExit});
            this.buttonItem11.Text = "系统设置";
            // 
            // btnSystemSetting
            // 
            this.btnSystemSetting.Name = "btnSystemSetting";
            this.btnSystemSetting.Text = "系统基础设置";
            this.btnSystemSetting.Click += new System.EventHandler(this.btnSystemSetting_Click);
            // 
            // btnViewLog
            // 
            this.btnViewLog.Name = "btnViewLog";
            this.btnViewLog.Text = "系统日志查看";
            this.btnViewLog.Click += new System.EventHandler(this.btnViewLog_Click);
            // 
            // btnChangeOperator
            // 
            this.btnChangeOperator.Name = "btnChangeOperator";
            this.btnChangeOperator.Text = "切换操作员";
            this.btnChangeOperator.Click += new System.EventHandler(this.btnChangeOperator_Click);
            // 
            // btnExit
            // 
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出系统";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // buttonItem19
            // 
            this.buttonItem19.AutoExpandOnClick = true;
            this.buttonItem19.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.buttonItem19.ForeColor = System.Drawing.Color.White;
            this.buttonItem19.Image = ((System.Drawing.Image)(resources.GetObject("buttonItem19.Image")));
            this.buttonItem19.ImageFixedSize = new System.Drawing.Size(24, 24);
            this.buttonItem19.Name = "buttonItem19";
            this.buttonItem19.ShowSubItems = false;
            this.buttonItem19.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.btnVisitorManager,
            this.btnPermission,
            this.btnBlacklist,
            this.btnStatement,
            this.btnStatistices});
            this.buttonItem19.Text = "资料查询";
            // 
            // btnVisitorManager
            // 
            this.btnVisitorManager.Name = "btnVisitorManager";
            this.btnVisitorManager.Text = "查询访客";
            this.btnVisitorManager.Click += new System.EventHandler(this.btnQueryForVisitor_Click);
            // 
            // btnPermission
            // 
            this.btnPermission.Name = "btnPermission";
            this.btnPermission.Text = "权限管理";
            this.btnPermission.Click += new System.EventHandler(this.btnPermission_Click_1);
            // 
            // btnBlacklist
            // 
            this.btnBlacklist.Name = "btnBlacklist";
            this.btnBlacklist.Text = "通缉犯查询";
            this.btnBlacklist.Click += new System.EventHandler(this.btnBlacklist_Click_1);
            // 
            // btnStatement
            // 
            this.btnStatement.Name = "btnStatement";
            this.btnStatement.Text = "报表明细";
            this.btnStatement.Click += new System.EventHandler(this.btnStatement_Click);
            // 
            // btnStatistices
            // 
            this.btnStatistices.Name = "btnStatistices";
            this.btnStatistices.Text = "统计信息";
            this.btnStatistices.Click += new System.EventHandler(this.btnStatistices_Click);
            // 
            // buttonItem7
            // 
            this.buttonItem7.AutoExpandOnClick = true;
            this.buttonItem7.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.buttonItem7.ForeColor = System.Drawing.Color.White;
            this.buttonItem7.Image = ((System.Drawing.Image)(resources.GetObject("buttonItem7.Image")));
            this.buttonItem7.ImageFixedSize = new System.Drawing.Size(24, 24);
            this.buttonItem7.Name = "buttonItem7";
            this.buttonItem7.ShowSubItems = false;
            this.buttonItem7.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.btnCheckIn,
            this.btnDestroyCard,
            this.btnLostCard,
            this.btnManageOperator});
            this.buttonItem7.Text = "客户操作";
            // 
            // btnCheckIn
            // 
            this.btnCheckIn.Name = "btnCheckIn";
            this.btnCheckIn.Text = "登记客户";
            this.btnCheckIn.Click += new System.EventHandler(this.btnCheckIn_Click_2);
            // 
            // btnDestroyCard
            // 
            this.btnDestroyCard.Name = "btnDestroyCard";
            this.btnDestroyCard.Text = "注销卡片";
            this.btnDestroyCard.Click += new System.EventHandler(this.btnDestroyCard_Click);
            // 
            // btnLostCard
            // 
            this.btnLostCard.Name = "btnLostCard";
            this.btnLostCard.Text = "挂失卡片";
            this.btnLostCard.Click += new System.EventHandler(this.btnLostCard_Click);
            // 
            // btnManageOperator
            // 
            this.btnManageOperator.Name = "btnManageOperator";
            this.btnManageOperator.Text = "管理操作员";
            this.btnManageOperator.Click += new System.EventHandler(this.btnManageOperator_Click);
            // 
            // buttonItem12
            // 
            this.buttonItem12.AutoExpandOnClick = true;
            this.buttonItem12.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.buttonItem12.ForeColor = System.Drawing.Color.White;
            this.buttonItem12.Image = ((System.Drawing.Image)(resources.GetObject("buttonItem12.Image")));
            this.buttonItem12.ImageFixedSize = new System.Drawing.Size(24, 24);
            this.buttonItem12.Name = "buttonItem12";
            this.buttonItem12.ShowSubItems = false;
            this.buttonItem12.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.btnBackups,
            this.btnRestore});
            this.buttonItem12.Text = "数据库管理";
            // 
            // btnBackups
            // 
            this.btnBackups.Name = "btnBackups";
            this.btnBackups.Text = "备份数据库";
            this.btnBackups.Click += new System.EventHandler(this.btnBackups_Click);
            // 
            // btnRestore
            // 
            this.btnRestore.Name = "btnRestore";
            this.btnRestore.Text = "恢复数据库";
            this.btnRestore.Click += new System.EventHandler(this.btnRestore_Click);
            // 
            // PnlTop
            // 
            this.PnlTop.Controls.Add(this.BrMenu);
            this.PnlTop.Controls.Add(this.panel1);
            this.PnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.PnlTop.Location = new System.Drawing.Point(0, 0);
            this.PnlTop.Name = "PnlTop";
            this.PnlTop.Size = new System.Drawing.Size(1088, 131);
            this.PnlTop.TabIndex = 4;
            // 
            // BrMenu
            // 
            this.BrMenu.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.BrMenu.AntiAlias = true;
            this.BrMenu.ColorScheme.BarBackground = System.Drawing.Color.FromArgb(((int)(((byte)(6)))), ((int)(((byte)(79)))), ((int)(((byte)(161)))));
            this.BrMenu.ColorScheme.BarBackground2 = System.Drawing.Color.FromArgb(((int)(((byte)(6)))), ((int)(((byte)(79)))), ((int)(((byte)(161)))));
            this.BrMenu.Dock = System.Windows.Forms.DockStyle.Top;
            this.BrMenu.DockSide = DevComponents.DotNetBar.eDockSide.Top;
            this.BrMenu.Font = new System.Drawing.Font("Tahoma", 10F);
            this.BrMenu.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.LblUserInfo,
            this.labelItem5,
            this.buttonItem19,
            this.labelItem1,
            this.buttonItem7,
            this.labelItem2,
            this.buttonItem12,
            this.labelItem3,
            this.buttonItem11,
            this.labelItem4,
            this.LblVisitorCount});
            this.BrMenu.Location = new System.Drawing.Point(0, 100);
            this.BrMenu.Name = "BrMenu";
            this.BrMenu.Size = new System.Drawing.Size(1088, 35);
            this.BrMenu.Stretch = true;
            this.BrMenu.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.BrMenu.TabIndex = 1;
            this.BrMenu.TabStop = false;
            // 
            // LblUserInfo
            // 
            this.LblUserInfo.Font = new System.Drawing.Font("宋体", 9F);
            this.LblUserInfo.ForeColor = System.Drawing.Color.White;
            this.LblUserInfo.Name = "LblUserInfo";
            this.LblUserInfo.Text = "    管理员:%Name 您好！欢迎登陆使用！";
            // 
            // labelItem5
            // 
            this.labelItem5.Name = "labelItem5";
            this.labelItem5.Text = "            ";
            // 
            // labelItem1
            // 
            this.labelItem1.Image = ((System.Drawing.Image)(resources.GetObject("labelItem1.Image")));
            this.labelItem1.Name = "labelItem1";
            // 
            // labelItem2
            // 
            this.labelItem2.Image = ((System.Drawing.Image)(resources.GetObject("labelItem2.Image")));
            this.labelItem2.Name = "labelItem2";
            // 
            // labelItem3
            // 
            this.labelItem3.Image = ((System.Drawing.Image)(resources.GetObject("labelItem3.Image")));
            this.labelItem3.Name = "labelItem3";
            // 
            // labelItem4
            // 
            this.labelItem4.Image = ((System.Drawing.Image)(resources.GetObject("labelItem4.Image")));
            this.labelItem4.Name = "labelItem4";
            // 
            // LblVisitorCount
            // 
            this.LblVisitorCount.ForeColor = System.Drawing.Color.White;
            this.LblVisitorCount.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far;
            this.LblVisitorCount.Name = "LblVisitorCount";
            this.LblVisitorCount.Text = "VisitorCount";
            // 
            // panel1
            // 
            this.panel1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel1.BackgroundImage")));
            this.panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.panel1.Controls.Add(this.LblCaption);
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.panel2);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(1088, 100);
            this.panel1.TabIndex = 0;
            this.panel1.Resize += new System.EventHandler(this.panel1_Resize);
            // 
            // LblCaption
            // 
            this.LblCaption.BackColor = System.Drawing.Color.Transparent;
            this.LblCaption.Font = new System.Drawing.Font("宋体", 30F);
            this.LblCaption.ForeColor = System.Drawing.Color.White;
            this.LblCaption.Location = new System.Drawing.Point(226, 17);
            this.LblCaption.Name = "LblCaption";
            this.LblCaption.Size = new System.Drawing.Size(638, 40);
            this.LblCaption.TabIndex = 3;
            this.LblCaption.Text = "智能访客管理系统";
            this.LblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.ForeColor = System.Drawing.Color.White;
            this.label3.Location = new System.Drawing.Point(4, 29);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(227, 12);
            this.label3.TabIndex = 2;
            this.label3.Text = "Sample Tech Group";
            this.label3.Visible = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("宋体", 15F);
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(3, 9);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(229, 20);
            this.label2.TabIndex = 1;
            this.label2.Text = "样例科技集团";
            this.label2.Visible = false;
            // 
            // panel2
            // 
            this.panel2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.panel2.BackColor = System.Drawing.Color.Transparent;
            this.panel2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel2.BackgroundImage")));
            this.panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.panel2.Controls.Add(this.btnHelpList);
            this.panel2.Controls.Add(this.btnExit1);
            this.panel2.Controls.Add(this.LblDate);
            this.panel2.Location = new System.Drawing.Point(541, 60);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(547, 40);
            this.panel2.TabIndex = 0;
            // 
            // btnHelpList
            // 
            this.btnHelpList.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnHelpList.AutoExpandOnClick = true;
            this.btnHelpList.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground;
            this.btnHelpList.CustomColorName = "ToolColorName1";
            this.btnHelpList.Image = ((System.Drawing.Image)(resources.GetObject("btnHelpList.Image")));
            this.btnHelpList.ImageFixedSize = new System.Drawing.Size(24, 24);
            this.btnHelpList.Location = new System.Drawing.Point(334, 11);
            this.btnHelpList.Name = "btnHelpList";
            this.btnHelpList.ShowSubItems = false;
            this.btnHelpList.Size = new System.Drawing.Size(89, 23);
            this.btnHelpList.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.btnHelp,
            this.btnAbout});
            this.btnHelpList.TabIndex = 2;
            this.btnHelpList.Text = "帮助中心";
            // 
            // btnHelp
            // 
            this.btnHelp.GlobalItem = false;
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Text = "使用帮助";
            // 
            // btnAbout
            // 
            this.btnAbout.GlobalItem = false;
            this.btnAbout.Name = "btnAbout";
            this.btnAbout.Text = "关于";
            this.btnAbout.Click += new System.EventHandler(this.btnAbout_Click);
            // 
            // btnExit1
            // 
            this.btnExit1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnExit1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground;
            this.btnExit1.CustomColorName = "ToolColorName1";
            this.btnExit1.Image = ((System.Drawing.Image)(resources.GetObject("btnExit1.Image")));
            this.btnExit1.ImageFixedSize = new System.Drawing.Size(24, 24);
            this.btnExit1.Location = new System.Drawing.Point(429, 11);
            this.btnExit1.Name = "btnExit1";
            this.btnExit1.Size = new System.Drawing.Size(90, 23);
            this.btnExit1.TabIndex = 1;
            this.btnExit1.Text = "退出系统";
            this.btnExit1.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // LblDate
            // 
            this.LblDate.AutoSize = true;
            this.LblDate.ForeColor = System.Drawing.Color.White;
            this.LblDate.Location = new System.Drawing.Point(88, 16);
            this.LblDate.Name = "LblDate";
            this.LblDate.Size = new System.Drawing.Size(161, 12);
            this.LblDate.TabIndex = 0;
            this.LblDate.Text = "今天是2015年1月23日 星期五";
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(1088, 768);
            this.Controls.Add(this.PnlTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.IsMdiContainer = true;
            this.MinimumSize = new System.Drawing.Size(1024, 768);
            this.Name = "frmMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "智能访客管理系统 V6.10";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmMain_FormClosed);
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.PnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.BrMenu)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}

namespace VisitorManagement
{
    partial class frmSetting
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.cmbDay = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.btnSave = new DevComponents.DotNetBar.ButtonX();
            this.btnExit = new DevComponents.DotNetBar.ButtonX();
            this.label6 = new System.Windows.Forms.Label();
            this.cmbResetTime = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.cmbCardNum = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.label9 = new System.Windows.Forms.Label();
            this.groupPanel1 = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.txtTitle = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.groupPanel2 = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.sbutCardAutoDelete = new DevComponents.DotNetBar.Controls.SwitchButton();
            this.label17 = new System.Windows.Forms.Label();
            this.groupPanel3 = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.label3 = new System.Windows.Forms.Label();
            this.btnSelectPath = new DevComponents.DotNetBar.ButtonX();
            this.ckbAutoBackup = new System.Windows.Forms.CheckBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.txtPath = new System.Windows.Forms.TextBox();
            this.groupPanel4 = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.label12 = new System.Windows.Forms.Label();
            this.CmbVideoSource = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.groupPanel5 = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.label18 = new System.Windows.Forms.Label();
            this.chkPaper_72mm = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.chkPaper_B7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.TxtPrintBottomText = new System.Windows.Forms.TextBox();
            this.label13 = new System.Windows.Forms.Label();
            this.ChkPrintDocument = new System.Windows.Forms.CheckBox();
            this.label11 = new System.Windows.Forms.Label();
            this.CmbPrintList = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.grpReaderBytes = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.label14 = new System.Windows.Forms.Label();
            this.CmbOutputType = new System.Windows.Forms.ComboBox();
            this.label16 = new System.Windows.Forms.Label();
            this.CmbOutputCardType = new System.Windows.Forms.ComboBox();
            this.CmbICCheckDataIndex = new System.Windows.Forms.ComboBox();
            this.LblICCheckDataIndex = new System.Windows.Forms.Label();
            this.TxtICCheckData = new System.Windows.Forms.TextBox();
            this.LblICCheckData = new System.Windows.Forms.Label();
            this.LblICCheckDataUse = new System.Windows.Forms.Label();
            this.sButICCheckDataUse = new DevComponents.DotNetBar.Controls.SwitchButton();
            this.CmbICCheckPWDType = new System.Windows.Forms.ComboBox();
            this.LblICCheckPWDType = new System.Windows.Forms.Label();
            this.CmbICCheckSectionType = new System.Windows.Forms.ComboBox();
            this.lblICCheckSectionType = new System.Windows.Forms.Label();
            this.TxtICCheckSectionPWD = new System.Windows.Forms.TextBox();
            this.lblICCheckSectionPWD = new System.Windows.Forms.Label();
            this.CmbICCheckSection = new System.Windows.Forms.ComboBox();
            this.lblICCheckSection = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.sButICCheckUse = new DevComponents.DotNetBar.Controls.SwitchButton();
            this.sgReaderLockCard = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.ttMsg = new System.Windows.Forms.ToolTip(this.components);
            this.groupPanel1.SuspendLayout();
            this.groupPanel2.SuspendLayout();
            this.groupPanel3.SuspendLayout();
            this.groupPanel4.SuspendLayout();
            this.groupPanel5.SuspendLayout();
            this.grpReaderBytes.SuspendLayout();
            this.sgReaderLockCard.SuspendLayout();
            this.SuspendLayout();
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(192, 3);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(17, 12);
            this.label2.TabIndex = 2;
            this.label2.Text = "天";
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(3, 4);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(110, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "系统日记保留天数";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbDay
            // 
            this.cmbDay.DisplayMember = "Text";
            this.cmbDay.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDay.FormattingEnabled = true;
            this.cmbDay.ItemHeight = 15;
            this.cmbDay.Location = new System.Drawing.Point(119, 0);
            this.cmbDay.Name = "cmbDay";
            this.cmbDay.Size = new System.Drawing.Size(67, 21);
            this.cmbDay.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbDay.TabIndex = 1;
            this.cmbDay.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbDay_KeyDown);
            // 
            // btnSave
            // 
            this.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnSave.Location = new System.Drawing.Point(264, 584);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnSave.TabIndex = 7;
            this.btnSave.Text = "保存";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnExit
            // 
            this.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnExit.Location = new System.Drawing.Point(364, 584);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(75, 23);
            this.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnExit.TabIndex = 8;
            this.btnExit.Text = "退出";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(3, 4);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(122, 12);
            this.label6.TabIndex = 0;
            this.label6.Text = "发卡后无操作";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbResetTime
            // 
            this.cmbResetTime.DisplayMember = "Text";
            this.cmbResetTime.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbResetTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbResetTime.FormattingEnabled = true;
            this.cmbResetTime.ItemHeight = 15;
            this.cmbResetTime.Location = new System.Drawing.Point(140, 1);
            this.cmbResetTime.Name = "cmbResetTime";
            this.cmbResetTime.Size = new System.Drawing.Size(67, 21);
            this.cmbResetTime.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbResetTime.TabIndex = 2;
            this.cmbResetTime.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbDay_KeyDown);
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(213, 4);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(103, 36);
            this.label7.TabIndex = 2;
            this.label7.Text = "秒后重置界面";
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(3, 40);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(122, 12);
            this.label8.TabIndex = 0;
            this.label8.Text = "每人最多可以发";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbCardNum
            // 
            this.cmbCardNum.DisplayMember = "Text";
            this.cmbCardNum.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbCardNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCardNum.FormattingEnabled = true;
            this.cmbCardNum.ItemHeight = 15;
            this.cmbCardNum.Location = new System.Drawing.Point(140, 37);
            this.cmbCardNum.Name = "cmbCardNum";
            this.cmbCardNum.Size = new System.Drawing.Size(67, 21);
            this.cmbCardNum.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbCardNum.TabIndex = 3;
            this.cmbCardNum.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbDay_KeyDown);
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(213, 40);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(29, 12);
            this.label9.TabIndex = 2;
            this.label9.Text = "张卡";
            // 
            // groupPanel1
            // 
            this.groupPanel1.CanvasColor = System.Drawing.SystemColors.Control;
            this.groupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.groupPanel1.Controls.Add(this.txtTitle);
            this.groupPanel1.Controls.Add(this.label10);
            this.groupPanel1.Controls.Add(this.label1);
            this.groupPanel1.Controls.Add(this.cmbDay);
            this.groupPanel1.Controls.Add(this.label2);
            this.groupPanel1.DrawTitleBox = false;
            this.groupPanel1.Location = new System.Drawing.Point(14, 41);
            this.groupPanel1.Name = "groupPanel1";
            this.groupPanel1.Size = new System.Drawing.Size(326, 75);
            this.groupPanel1.Style.BackColor = System.Drawing.SystemColors.Control;
            this.groupPanel1.Style.BackColor2 = System.Drawing.SystemColors.Control;
            this.groupPanel1.Style.BackColorGradientAngle = 90;
            this.groupPanel1.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel1.Style.BorderBottomWidth = 1;
            this.groupPanel1.Style.BorderColor = System.Drawing.SystemColors.HotTrack;
            this.groupPanel1.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel1.Style.BorderLeftWidth = 1;
            this.groupPanel1.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel1.Style.BorderRightWidth = 1;
            this.groupPanel1.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel1.Style.BorderTopWidth = 1;
            this.groupPanel1.Style.CornerDiameter = 4;
            this.groupPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.groupPanel1.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.groupPanel1.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near;
            this.groupPanel1.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel1.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel1.TabIndex = 32;
            this.groupPanel1.Text = "系统设置";
            // 
            // txtTitle
            // 
            this.txtTitle.Location = new System.Drawing.Point(119, 27);
            this.txtTitle.MaxLength = 15;
            this.txtTitle.Name = "txtTitle";
            this.txtTitle.Size = new System.Drawing.Size(188, 21);
            this.txtTitle.TabIndex = 3;
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(3, 30);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(110, 12);
            this.label10.TabIndex = 0;
            this.label10.Text = "软件标题";
            this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // groupPanel2
            // 
            this.groupPanel2.CanvasColor = System.Drawing.SystemColors.Control;
            this.groupPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.groupPanel2.Controls.Add(this.sbutCardAutoDelete);
            this.groupPanel2.Controls.Add(this.label17);
            this.groupPanel2.Controls.Add(this.label6);
            this.groupPanel2.Controls.Add(this.cmbResetTime);
            this.groupPanel2.Controls.Add(this.label8);
            this.groupPanel2.Controls.Add(this.cmbCardNum);
            this.groupPanel2.Controls.Add(this.label9);
            this.groupPanel2.Controls.Add(this.label7);
            this.groupPanel2.DrawTitleBox = false;
            this.groupPanel2.Location = new System.Drawing.Point(15, 122);
            this.groupPanel2.Name = "groupPanel2";
            this.groupPanel2.Size = new System.Drawing.Size(325, 124);
            this.groupPanel2.Style.BackColor = System.Drawing.SystemColors.Control;
            this.groupPanel2.Style.BackColor2 = System.Drawing.SystemColors.Control;
            this.groupPanel2.Style.BackColorGradientAngle = 90;
            this.groupPanel2.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderBottomWidth = 1;
            this.groupPanel2.Style.BorderColor = System.Drawing.SystemColors.HotTrack;
            this.groupPanel2.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderLeftWidth = 1;
            this.groupPanel2.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderRightWidth = 1;
            this.groupPanel2.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel2.Style.BorderTopWidth = 1;
            this.groupPanel2.Style.CornerDiameter = 4;
            this.groupPanel2.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.groupPanel2.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.groupPanel2.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel2.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel2.TabIndex = 32;
            this.groupPanel2.Text = "发卡参数";
            // 
            // sbutCardAutoDelete
            // 
            this.sbutCardAutoDelete.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.sbutCardAutoDelete.Location = new System.Drawing.Point(2, 69);
            this.sbutCardAutoDelete.Name = "sbutCardAutoDelete";
            this.sbutCardAutoDelete.OffText = "禁用";
            this.sbutCardAutoDelete.OnText = "启用";
            this.sbutCardAutoDelete.Size = new System.Drawing.Size(93, 22);
            this.sbutCardAutoDelete.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.sbutCardAutoDelete.TabIndex = 5;
            this.sbutCardAutoDelete.ValueChanged += new System.EventHandler(this.sbutCardAutoDelete_ValueChanged);
            // 
            // label17
            // 
            this.label17.Location = new System.Drawing.Point(94, 74);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(224, 12);
            this.label17.TabIndex = 4;
            this.label17.Text = "卡片过期后自动注销";
            this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // groupPanel3
            // 
            this.groupPanel3.CanvasColor = System.Drawing.SystemColors.Control;
            this.groupPanel3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.groupPanel3.Controls.Add(this.label3);
            this.groupPanel3.Controls.Add(this.btnSelectPath);
            this.groupPanel3.Controls.Add(this.ckbAutoBackup);
            this.groupPanel3.Controls.Add(this.label4);
            this.groupPanel3.Controls.Add(this.label5);
            this.groupPanel3.Controls.Add(this.txtPath);
            this.groupPanel3.DrawTitleBox = false;
            this.groupPanel3.Location = new System.Drawing.Point(15, 252);
            this.groupPanel3.Name = "groupPanel3";
            this.groupPanel3.Size = new System.Drawing.Size(697, 80);
            this.groupPanel3.Style.BackColor = System.Drawing.SystemColors.Control;
            this.groupPanel3.Style.BackColor2 = System.Drawing.SystemColors.Control;
            this.groupPanel3.Style.BackColorGradientAngle = 90;
            this.groupPanel3.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel3.Style.BorderBottomWidth = 1;
            this.groupPanel3.Style.BorderColor = System.Drawing.SystemColors.HotTrack;
            this.groupPanel3.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel3.Style.BorderLeftWidth = 1;
            this.groupPanel3.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel3.Style.BorderRightWidth = 1;
            this.groupPanel3.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel3.Style.BorderTopWidth = 1;
            this.groupPanel3.Style.CornerDiameter = 4;
            this.groupPanel3.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.groupPanel3.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.groupPanel3.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near;
            this.groupPanel3.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel3.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel3.TabIndex = 32;
            this.groupPanel3.Text = "数据库管理";
            // 
            // label3
            // 
            this.label3.ForeColor = System.Drawing.Color.DodgerBlue;
            this.label3.Location = new System.Drawing.Point(234, 0);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(447, 27);
            this.label3.TabIndex = 32;
            this.label3.Text = "注意：此操作只能在数据库所在电脑上执行。";
            // 
            // btnSelectPath
            // 
            this.btnSelectPath.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnSelectPath.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnSelectPath.Location = new System.Drawing.Point(605, 29);
            this.btnSelectPath.Name = "btnSelectPath";
            this.btnSelectPath.Size = new System.Drawing.Size(75, 23);
            this.btnSelectPath.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnSelectPath.TabIndex = 31;
            this.btnSelectPath.Text = "选择路径";
            this.btnSelectPath.Click += new System.EventHandler(this.btnSelectPath_Click);
            // 
            // ckbAutoBackup
            // 
            this.ckbAutoBackup.AutoSize = true;
            this.ckbAutoBackup.Location = new System.Drawing.Point(5, -1);
            this.ckbAutoBackup.Name = "ckbAutoBackup";
            this.ckbAutoBackup.Size = new System.Drawing.Size(120, 16);
            this.ckbAutoBackup.TabIndex = 30;
            this.ckbAutoBackup.Text = "退出时备份数据库";
            this.ckbAutoBackup.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(3, 0);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(125, 12);
            this.label4.TabIndex = 27;
            this.label4.Text = "退出时自动备份数据库";
            this.label4.Visible = false;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(3, 33);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(109, 12);
            this.label5.TabIndex = 28;
            this.label5.Text = "指定路径";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtPath
            // 
            this.txtPath.Location = new System.Drawing.Point(118, 30);
            this.txtPath.Name = "txtPath";
            this.txtPath.ReadOnly = true;
            this.txtPath.Size = new System.Drawing.Size(481, 21);
            this.txtPath.TabIndex = 29;
            this.txtPath.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbDay_KeyDown);
            // 
            // groupPanel4
            // 
            this.groupPanel4.CanvasColor = System.Drawing.SystemColors.Control;
            this.groupPanel4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.groupPanel4.Controls.Add(this.label12);
            this.groupPanel4.Controls.Add(this.CmbVideoSource);
            this.groupPanel4.DrawTitleBox = false;
            this.groupPanel4.Location = new System.Drawing.Point(349, 41);
            this.groupPanel4.Name = "groupPanel4";
            this.groupPanel4.Size = new System.Drawing.Size(363, 75);
            this.groupPanel4.Style.BackColor = System.Drawing.SystemColors.Control;
            this.groupPanel4.Style.BackColor2 = System.Drawing.SystemColors.Control;
            this.groupPanel4.Style.BackColorGradientAngle = 90;
            this.groupPanel4.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel4.Style.BorderBottomWidth = 1;
            this.groupPanel4.Style.BorderColor = System.Drawing.SystemColors.HotTrack;
            this.groupPanel4.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel4.Style.BorderLeftWidth = 1;
            this.groupPanel4.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel4.Style.BorderRightWidth = 1;
            this.groupPanel4.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel4.Style.BorderTopWidth = 1;
            this.groupPanel4.Style.CornerDiameter = 4;
            this.groupPanel4.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.groupPanel4.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.groupPanel4.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near;
            this.groupPanel4.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel4.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel4.TabIndex = 35;
            this.groupPanel4.Text = "视频源";
            // 
            // label12
            // 
            this.label12.Location = new System.Drawing.Point(3, 15);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(63, 12);
            this.label12.TabIndex = 0;
            this.label12.Text = "视频源";
            this.label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // CmbVideoSource
            // 
            this.CmbVideoSource.DisplayMember = "Text";
            this.CmbVideoSource.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.CmbVideoSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbVideoSource.FormattingEnabled = true;
            this.CmbVideoSource.ItemHeight = 15;
            this.CmbVideoSource.Location = new System.Drawing.Point(72, 10);
            this.CmbVideoSource.Name = "CmbVideoSource";
            this.CmbVideoSource.Size = new System.Drawing.Size(238, 21);
            this.CmbVideoSource.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.CmbVideoSource.TabIndex = 1;
            // 
            // groupPanel5
            // 
            this.groupPanel5.CanvasColor = System.Drawing.SystemColors.Control;
            this.groupPanel5.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.groupPanel5.Controls.Add(this.label18);
            this.groupPanel5.Controls.Add(this.chkPaper_72mm);
            this.groupPanel5.Controls.Add(this.chkPaper_B7);
            this.groupPanel5.Controls.Add(this.TxtPrintBottomText);
            this.groupPanel5.Controls.Add(this.label13);
            this.groupPanel5.Controls.Add(this.ChkPrintDocument);
            this.groupPanel5.Controls.Add(this.label11);
            this.groupPanel5.Controls.Add(this.CmbPrintList);
            this.groupPanel5.DrawTitleBox = false;
            this.groupPanel5.Location = new System.Drawing.Point(349, 126);
            this.groupPanel5.Name = "groupPanel5";
            this.groupPanel5.Size = new System.Drawing.Size(363, 120);
            this.groupPanel5.Style.BackColor = System.Drawing.SystemColors.Control;
            this.groupPanel5.Style.BackColor2 = System.Drawing.SystemColors.Control;
            this.groupPanel5.Style.BackColorGradientAngle = 90;
            this.groupPanel5.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel5.Style.BorderBottomWidth = 1;
            this.groupPanel5.Style.BorderColor = System.Drawing.SystemColors.HotTrack;
            this.groupPanel5.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel5.Style.BorderLeftWidth = 1;
            this.groupPanel5.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel5.Style.BorderRightWidth = 1;
            this.groupPanel5.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.groupPanel5.Style.BorderTopWidth = 1;
            this.groupPanel5.Style.CornerDiameter = 4;
            this.groupPanel5.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.groupPanel5.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.groupPanel5.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near;
            this.groupPanel5.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel5.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.groupPanel5.TabIndex = 36;
            this.groupPanel5.Text = "打印访客单";
            // 
            // label18
            // 
            this.label18.Location = new System.Drawing.Point(3, 22);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(63, 12);
            this.label18.TabIndex = 36;
            this.label18.Text = "纸张：";
            this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // chkPaper_72mm
            // 
            this.chkPaper_72mm.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.chkPaper_72mm.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton;
            this.chkPaper_72mm.Location = new System.Drawing.Point(119, 20);
            this.chkPaper_72mm.Name = "chkPaper_72mm";
            this.chkPaper_72mm.Size = new System.Drawing.Size(235, 17);
            this.chkPaper_72mm.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.chkPaper_72mm.TabIndex = 35;
            this.chkPaper_72mm.Text = "热敏（72mm宽）";
            this.chkPaper_72mm.MouseEnter += new System.EventHandler(this.chkPaper_72mm_MouseEnter);
            // 
            // chkPaper_B7
            // 
            this.chkPaper_B7.AutoSize = true;
            this.chkPaper_B7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.chkPaper_B7.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton;
            this.chkPaper_B7.Checked = true;
            this.chkPaper_B7.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkPaper_B7.CheckValue = "Y";
            this.chkPaper_B7.Location = new System.Drawing.Point(74, 21);
            this.chkPaper_B7.Name = "chkPaper_B7";
            this.chkPaper_B7.Size = new System.Drawing.Size(39, 16);
            this.chkPaper_B7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.chkPaper_B7.TabIndex = 34;
            this.chkPaper_B7.Text = "B6";
            // 
            // TxtPrintBottomText
            // 
            this.TxtPrintBottomText.Location = new System.Drawing.Point(72, 72);
            this.TxtPrintBottomText.MaxLength = 20;
            this.TxtPrintBottomText.Name = "TxtPrintBottomText";
            this.TxtPrintBottomText.Size = new System.Drawing.Size(239, 21);
            this.TxtPrintBottomText.TabIndex = 33;
            // 
            // label13
            // 
            this.label13.Location = new System.Drawing.Point(3, 75);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(63, 12);
            this.label13.TabIndex = 32;
            this.label13.Text = "页脚内容：";
            this.label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // ChkPrintDocument
            // 
            this.ChkPrintDocument.Location = new System.Drawing.Point(12, 3);
            this.ChkPrintDocument.Name = "ChkPrintDocument";
            this.ChkPrintDocument.Size = new System.Drawing.Size(164, 16);
            this.ChkPrintDocument.TabIndex = 31;
            this.ChkPrintDocument.Text = "打印访客单";
            this.ChkPrintDocument.UseVisualStyleBackColor = true;
            // 
            // label11
            // 
            this.label11.Location = new System.Drawing.Point(3, 47);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(63, 12);
            this.label11.TabIndex = 0;
            this.label11.Text = "打印机：";
            this.label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // CmbPrintList
            // 
            this.CmbPrintList.DisplayMember = "Text";
            this.CmbPrintList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.CmbPrintList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbPrintList.FormattingEnabled = true;
            this.CmbPrintList.ItemHeight = 15;
            this.CmbPrintList.Location = new System.Drawing.Point(72, 43);
            this.CmbPrintList.Name = "CmbPrintList";
            this.CmbPrintList.Size = new System.Drawing.Size(239, 21);
            this.CmbPrintList.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.CmbPrintList.TabIndex = 1;
            // 
            // grpReaderBytes
            // 
            this.grpReaderBytes.CanvasColor = System.Drawing.SystemColors.Control;
            this.grpReaderBytes.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.grpReaderBytes.Controls.Add(this.label14);
            this.grpReaderBytes.Controls.Add(this.CmbOutputType);
            this.grpReaderBytes.Controls.Add(this.label16);
            this.grpReaderBytes.Controls.Add(this.CmbOutputCardType);
            this.grpReaderBytes.DrawTitleBox = false;
            this.grpReaderBytes.Location = new System.Drawing.Point(14, 338);
            this.grpReaderBytes.Name = "grpReaderBytes";
            this.grpReaderBytes.Size = new System.Drawing.Size(698, 49);
            this.grpReaderBytes.Style.BackColor = System.Drawing.SystemColors.Control;
            this.grpReaderBytes.Style.BackColor2 = System.Drawing.SystemColors.Control;
            this.grpReaderBytes.Style.BackColorGradientAngle = 90;
            this.grpReaderBytes.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.grpReaderBytes.Style.BorderBottomWidth = 1;
            this.grpReaderBytes.Style.BorderColor = System.Drawing.SystemColors.HotTrack;
            this.grpReaderBytes.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.grpReaderBytes.Style.BorderLeftWidth = 1;
            this.grpReaderBytes.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.grpReaderBytes.Style.BorderRightWidth = 1;
            this.grpReaderBytes.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.grpReaderBytes.Style.BorderTopWidth = 1;
            this.grpReaderBytes.Style.CornerDiameter = 4;
            this.grpReaderBytes.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.grpReaderBytes.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.grpReaderBytes.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.grpReaderBytes.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.grpReaderBytes.TabIndex = 37;
            this.grpReaderBytes.Text = "发卡器参数";
            // 
            // label14
            // 
            this.label14.BackColor = System.Drawing.Color.Transparent;
            this.label14.Location = new System.Drawing.Point(-2, 6);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(105, 12);
            this.label14.TabIndex = 21;
            this.label14.Text = "卡号字节：";
            this.label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // CmbOutputType
            // 
            this.CmbOutputType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbOutputType.FormattingEnabled = true;
            this.CmbOutputType.Location = new System.Drawing.Point(106, 2);
            this.CmbOutputType.Name = "CmbOutputType";
            this.CmbOutputType.Size = new System.Drawing.Size(137, 20);
            this.CmbOutputType.TabIndex = 22;
            // 
            // label16
            // 
            this.label16.BackColor = System.Drawing.Color.Transparent;
            this.label16.Location = new System.Drawing.Point(249, 6);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(165, 12);
            this.label16.TabIndex = 23;
            this.label16.Text = "卡号字节排序方式：";
            this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.label16.Visible = false;
            // 
            // CmbOutputCardType
            // 
            this.CmbOutputCardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbOutputCardType.FormattingEnabled = true;
            this.CmbOutputCardType.Location = new System.Drawing.Point(416, 2);
            this.CmbOutputCardType.Name = "CmbOutputCardType";
            this.CmbOutputCardType.Size = new System.Drawing.Size(139, 20);
            this.CmbOutputCardType.TabIndex = 24;
            this.CmbOutputCardType.Visible = false;
            // 
            // CmbICCheckDataIndex
            // 
            this.CmbICCheckDataIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbICCheckDataIndex.FormattingEnabled = true;
            this.CmbICCheckDataIndex.Location = new System.Drawing.Point(364, 97);
            this.CmbICCheckDataIndex.Name = "CmbICCheckDataIndex";
            this.CmbICCheckDataIndex.Size = new System.Drawing.Size(87, 20);
            this.CmbICCheckDataIndex.TabIndex = 20;
            // 
            // LblICCheckDataIndex
            // 
            this.LblICCheckDataIndex.Location = new System.Drawing.Point(193, 101);
            this.LblICCheckDataIndex.Name = "LblICCheckDataIndex";
            this.LblICCheckDataIndex.Size = new System.Drawing.Size(165, 12);
            this.LblICCheckDataIndex.TabIndex = 19;
            this.LblICCheckDataIndex.Text = "验证数据起始字节：";
            this.LblICCheckDataIndex.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // TxtICCheckData
            // 
            this.TxtICCheckData.Location = new System.Drawing.Point(105, 124);
            this.TxtICCheckData.MaxLength = 32;
            this.TxtICCheckData.Name = "TxtICCheckData";
            this.TxtICCheckData.Size = new System.Drawing.Size(347, 21);
            this.TxtICCheckData.TabIndex = 18;
            // 
            // LblICCheckData
            // 
            this.LblICCheckData.Location = new System.Drawing.Point(3, 128);
            this.LblICCheckData.Name = "LblICCheckData";
            this.LblICCheckData.Size = new System.Drawing.Size(102, 12);
            this.LblICCheckData.TabIndex = 17;
            this.LblICCheckData.Text = "验证数据内容：";
            this.LblICCheckData.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // LblICCheckDataUse
            // 
            this.LblICCheckDataUse.Location = new System.Drawing.Point(3, 101);
            this.LblICCheckDataUse.Name = "LblICCheckDataUse";
            this.LblICCheckDataUse.Size = new System.Drawing.Size(102, 12);
            this.LblICCheckDataUse.TabIndex = 16;
            this.LblICCheckDataUse.Text = "验证数据开关：";
            this.LblICCheckDataUse.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // sButICCheckDataUse
            // 
            this.sButICCheckDataUse.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.sButICCheckDataUse.Location = new System.Drawing.Point(105, 96);
            this.sButICCheckDataUse.Name = "sButICCheckDataUse";
            this.sButICCheckDataUse.Size = new System.Drawing.Size(66, 22);
            this.sButICCheckDataUse.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.sButICCheckDataUse.TabIndex = 15;
            // 
            // CmbICCheckPWDType
            // 
            this.CmbICCheckPWDType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbICCheckPWDType.FormattingEnabled = true;
            this.CmbICCheckPWDType.Location = new System.Drawing.Point(105, 63);
            this.CmbICCheckPWDType.Name = "CmbICCheckPWDType";
            this.CmbICCheckPWDType.Size = new System.Drawing.Size(205, 20);
            this.CmbICCheckPWDType.TabIndex = 14;
            // 
            // LblICCheckPWDType
            // 
            this.LblICCheckPWDType.Location = new System.Drawing.Point(3, 67);
            this.LblICCheckPWDType.Name = "LblICCheckPWDType";
            this.LblICCheckPWDType.Size = new System.Drawing.Size(102, 12);
            this.LblICCheckPWDType.TabIndex = 13;
            this.LblICCheckPWDType.Text = "密码加密方式：";
            this.LblICCheckPWDType.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // CmbICCheckSectionType
            // 
            this.CmbICCheckSectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbICCheckSectionType.FormattingEnabled = true;
            this.CmbICCheckSectionType.Location = new System.Drawing.Point(539, 36);
            this.CmbICCheckSectionType.Name = "CmbICCheckSectionType";
            this.CmbICCheckSectionType.Size = new System.Drawing.Size(87, 20);
            this.CmbICCheckSectionType.TabIndex = 12;
            // 
            // lblICCheckSectionType
            // 
            this.lblICCheckSectionType.Location = new System.Drawing.Point(464, 40);
            this.lblICCheckSectionType.Name = "lblICCheckSectionType";
            this.lblICCheckSectionType.Size = new System.Drawing.Size(75, 12);
            this.lblICCheckSectionType.TabIndex = 11;
            this.lblICCheckSectionType.Text = "验证方式：";
            this.lblICCheckSectionType.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // TxtICCheckSectionPWD
            // 
            this.TxtICCheckSectionPWD.Location = new System.Drawing.Point(319, 36);
            this.TxtICCheckSectionPWD.MaxLength = 12;
            this.TxtICCheckSectionPWD.Name = "TxtICCheckSectionPWD";
            this.TxtICCheckSectionPWD.Size = new System.Drawing.Size(139, 21);
            this.TxtICCheckSectionPWD.TabIndex = 10;
            this.TxtICCheckSectionPWD.Text = "FFFFFFFFFFFF";
            // 
            // lblICCheckSectionPWD
            // 
            this.lblICCheckSectionPWD.Location = new System.Drawing.Point(198, 40);
            this.lblICCheckSectionPWD.Name = "lblICCheckSectionPWD";
            this.lblICCheckSectionPWD.Size = new System.Drawing.Size(118, 12);
            this.lblICCheckSectionPWD.TabIndex = 9;
            this.lblICCheckSectionPWD.Text = "扇区密码（hex）：";
            this.lblICCheckSectionPWD.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // CmbICCheckSection
            // 
            this.CmbICCheckSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbICCheckSection.FormattingEnabled = true;
            this.CmbICCheckSection.Location = new System.Drawing.Point(105, 36);
            this.CmbICCheckSection.Name = "CmbICCheckSection";
            this.CmbICCheckSection.Size = new System.Drawing.Size(87, 20);
            this.CmbICCheckSection.TabIndex = 5;
            // 
            // lblICCheckSection
            // 
            this.lblICCheckSection.Location = new System.Drawing.Point(3, 40);
            this.lblICCheckSection.Name = "lblICCheckSection";
            this.lblICCheckSection.Size = new System.Drawing.Size(102, 12);
            this.lblICCheckSection.TabIndex = 2;
            this.lblICCheckSection.Text = "扇区号：";
            this.lblICCheckSection.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label15
            // 
            this.label15.Location = new System.Drawing.Point(3, 8);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(102, 12);
            this.label15.TabIndex = 1;
            this.label15.Text = "功能开关：";
            this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // sButICCheckUse
            // 
            this.sButICCheckUse.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.sButICCheckUse.Location = new System.Drawing.Point(105, 3);
            this.sButICCheckUse.Name = "sButICCheckUse";
            this.sButICCheckUse.Size = new System.Drawing.Size(66, 22);
            this.sButICCheckUse.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.sButICCheckUse.TabIndex = 0;
            // 
            // sgReaderLockCard
            // 
            this.sgReaderLockCard.CanvasColor = System.Drawing.SystemColors.Control;
            this.sgReaderLockCard.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.sgReaderLockCard.Controls.Add(this.lblICCheckSection);
            this.sgReaderLockCard.Controls.Add(this.label15);
            this.sgReaderLockCard.Controls.Add(this.CmbICCheckSection);
            this.sgReaderLockCard.Controls.Add(this.CmbICCheckDataIndex);
            this.sgReaderLockCard.Controls.Add(this.sButICCheckUse);
            this.sgReaderLockCard.Controls.Add(this.lblICCheckSectionPWD);
            this.sgReaderLockCard.Controls.Add(this.LblICCheckDataIndex);
            this.sgReaderLockCard.Controls.Add(this.TxtICCheckSectionPWD);
            this.sgReaderLockCard.Controls.Add(this.lblICCheckSectionType);
            this.sgReaderLockCard.Controls.Add(this.TxtICCheckData);
            this.sgReaderLockCard.Controls.Add(this.CmbICCheckSectionType);
            this.sgReaderLockCard.Controls.Add(this.LblICCheckPWDType);
            this.sgReaderLockCard.Controls.Add(this.LblICCheckData);
            this.sgReaderLockCard.Controls.Add(this.CmbICCheckPWDType);
            this.sgReaderLockCard.Controls.Add(this.sButICCheckDataUse);
            this.sgReaderLockCard.Controls.Add(this.LblICCheckDataUse);
            this.sgReaderLockCard.DrawTitleBox = false;
            this.sgReaderLockCard.Location = new System.Drawing.Point(15, 393);
            this.sgReaderLockCard.Name = "sgReaderLockCard";
            this.sgReaderLockCard.Size = new System.Drawing.Size(698, 185);
            this.sgReaderLockCard.Style.BackColor = System.Drawing.SystemColors.Control;
            this.sgReaderLockCard.Style.BackColor2 = System.Drawing.SystemColors.Control;
            this.sgReaderLockCard.Style.BackColorGradientAngle = 90;
            this.sgReaderLockCard.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.sgReaderLockCard.Style.BorderBottomWidth = 1;
            this.sgReaderLockCard.Style.BorderColor = System.Drawing.SystemColors.HotTrack;
            this.sgReaderLockCard.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.sgReaderLockCard.Style.BorderLeftWidth = 1;
            this.sgReaderLockCard.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.sgReaderLockCard.Style.BorderRightWidth = 1;
            this.sgReaderLockCard.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.sgReaderLockCard.Style.BorderTopWidth = 1;
            this.sgReaderLockCard.Style.CornerDiameter = 4;
            this.sgReaderLockCard.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded;
            this.sgReaderLockCard.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
            this.sgReaderLockCard.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.sgReaderLockCard.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.sgReaderLockCard.TabIndex = 38;
            this.sgReaderLockCard.Text = "控卡参数";
            // 
            // frmSetting
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Caption = "系统设置";
            this.ClientSize = new System.Drawing.Size(727, 622);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.sgReaderLockCard);
            this.Controls.Add(this.grpReaderBytes);
            this.Controls.Add(this.groupPanel5);
            this.Controls.Add(this.groupPanel4);
            this.Controls.Add(this.groupPanel1);
            this.Controls.Add(this.groupPanel2);
            this.Controls.Add(this.groupPanel3);
            this.Controls.Add(this.btnExit);
            this.Name = "frmSetting";
            this.TopMost = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmSetting_FormClosing);
            this.Load += new System.EventHandler(this.frmSetting_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbDay_KeyDown);
            this.Controls.SetChildIndex(this.btnExit, 0);
            this.Controls.SetChildIndex(this.groupPanel3, 0);
            this.Controls.SetChildIndex(this.groupPanel2, 0);
            this.Controls.SetChildIndex(this.groupPanel1, 0);
            this.Controls.SetChildIndex(this.groupPanel4, 0);
            this.Controls.SetChildIndex(this.groupPanel5, 0);
            this.Controls.SetChildIndex(this.grpReaderBytes, 0);
            this.Controls.SetChildIndex(this.sgReaderLockCard, 0);
            this.Controls.SetChildIndex(this.btnSave, 0);
            this.groupPanel1.ResumeLayout(false);
            this.groupPanel1.PerformLayout();
            this.groupPanel2.ResumeLayout(false);
            this.groupPanel2.PerformLayout();
            this.groupPanel3.ResumeLayout(false);
            this.groupPanel3.PerformLayout();
            this.groupPanel4.ResumeLayout(false);
            this.groupPanel5.ResumeLayout(false);
            this.groupPanel5.PerformLayout();
            this.grpReaderBytes.ResumeLayout(false);
            this.sgReaderLockCard.ResumeLayout(false);
            this.sgReaderLockCard.PerformLayout();
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbDay;
        private DevComponents.DotNetBar.ButtonX btnSave;
        private DevComponents.DotNetBar.ButtonX btnExit;
        private System.Windows.Forms.Label label6;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbResetTime;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label8;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbCardNum;
        private System.Windows.Forms.Label label9;
        private DevComponents.DotNetBar.Controls.GroupPanel groupPanel1;
        private DevComponents.DotNetBar.Controls.GroupPanel groupPanel2;
        private DevComponents.DotNetBar.Controls.GroupPanel groupPanel3;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.CheckBox ckbAutoBackup;
        private DevComponents.DotNetBar.ButtonX btnSelectPath;
        private System.Windows.Forms.TextBox txtPath;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtTitle;
        private System.Windows.Forms.Label label10;
        private DevComponents.DotNetBar.Controls.GroupPanel groupPanel4;
        private System.Windows.Forms.Label label12;
        private DevComponents.DotNetBar.Controls.ComboBoxEx CmbVideoSource;
        private DevComponents.DotNetBar.Controls.GroupPanel groupPanel5;
        private System.Windows.Forms.CheckBox ChkPrintDocument;
        private System.Windows.Forms.Label label11;
        private DevComponents.DotNetBar.Controls.ComboBoxEx CmbPrintList;
        private System.Windows.Forms.TextBox TxtPrintBottomText;
        private System.Windows.Forms.Label label13;
        private DevComponents.DotNetBar.Controls.GroupPanel grpReaderBytes;
        internal System.Windows.Forms.ComboBox CmbICCheckDataIndex;
        internal System.Windows.Forms.Label LblICCheckDataIndex;
        internal System.Windows.Forms.TextBox TxtICCheckData;
        internal System.Windows.Forms.Label LblICCheckData;
        internal System.Windows.Forms.Label LblICCheckDataUse;
        internal DevComponents.DotNetBar.Controls.SwitchButton sButICCheckDataUse;
        internal System.Windows.Forms.ComboBox CmbICCheckPWDType;
        internal System.Windows.Forms.Label LblICCheckPWDType;
        internal System.Windows.Forms.ComboBox CmbICCheckSectionType;
        internal System.Windows.Forms.Label lblICCheckSectionType;
        internal System.Windows.Forms.TextBox TxtICCheckSectionPWD;
        internal System.Windows.Forms.Label lblICCheckSectionPWD;
        internal System.Windows.Forms.ComboBox CmbICCheckSection;
        internal System.Windows.Forms.Label lblICCheckSection;
        internal System.Windows.Forms.Label label15;
        internal DevComponents.DotNetBar.Controls.SwitchButton sButICCheckUse;
        private DevComponents.DotNetBar.Controls.GroupPanel sgReaderLockCard;
        internal System.Windows.Forms.Label label14;
        internal System.Windows.Forms.ComboBox CmbOutputType;
        internal System.Windows.Forms.Label label16;
        internal System.Windows.Forms.ComboBox CmbOutputCardType;
        private DevComponents.DotNetBar.Controls.SwitchButton sbutCardAutoDelete;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label18;
        private DevComponents.DotNetBar.Controls.CheckBoxX chkPaper_72mm;
        private DevComponents.DotNetBar.Controls.CheckBoxX chkPaper_B7;
        private System.Windows.Forms.ToolTip ttMsg;
    }
}

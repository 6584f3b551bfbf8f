namespace VisitorManagement
{
    partial class frmPermission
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPermission));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn1 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn2 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn3 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn4 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn5 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn6 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn7 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn8 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn9 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn10 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn11 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn12 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn13 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn14 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn15 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn16 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            this.btnSave = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.superTabItem5 = new DevComponents.DotNetBar.SuperTabItem();
            this.superTabControlPanel5 = new DevComponents.DotNetBar.SuperTabControlPanel();
            this.buttonX13 = new DevComponents.DotNetBar.ButtonX();
            this.dataGridViewX5 = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.dataGridViewTextBoxColumn13 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn14 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn15 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn16 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.buttonX14 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX15 = new DevComponents.DotNetBar.ButtonX();
            this.dateTimeInput9 = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.dateTimeInput10 = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.label21 = new System.Windows.Forms.Label();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.comboBox3 = new System.Windows.Forms.ComboBox();
            this.comboBox5 = new System.Windows.Forms.ComboBox();
            this.label22 = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.label25 = new System.Windows.Forms.Label();
            this.superTabControl1 = new DevComponents.DotNetBar.SuperTabControl();
            this.superTabControlPanel6 = new DevComponents.DotNetBar.SuperTabControlPanel();
            this.superGridControl2 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.btnDelete2 = new DevComponents.DotNetBar.ButtonX();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.cmbMin2 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbHour2 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbDay2 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.label8 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label31 = new System.Windows.Forms.Label();
            this.btnChange2 = new DevComponents.DotNetBar.ButtonX();
            this.btnAdd2 = new DevComponents.DotNetBar.ButtonX();
            this.label26 = new System.Windows.Forms.Label();
            this.cmbOpenTimes2 = new System.Windows.Forms.ComboBox();
            this.cmbEquipment2 = new System.Windows.Forms.ComboBox();
            this.cmbTimePiece2 = new System.Windows.Forms.ComboBox();
            this.label27 = new System.Windows.Forms.Label();
            this.label28 = new System.Windows.Forms.Label();
            this.label29 = new System.Windows.Forms.Label();
            this.txtName2 = new System.Windows.Forms.TextBox();
            this.label30 = new System.Windows.Forms.Label();
            this.superTabItem2 = new DevComponents.DotNetBar.SuperTabItem();
            this.superTabControlPanel1 = new DevComponents.DotNetBar.SuperTabControlPanel();
            this.superGridControl1 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.btnDelete1 = new DevComponents.DotNetBar.ButtonX();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.cmbMin1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbHour1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbDay1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.btnChange1 = new DevComponents.DotNetBar.ButtonX();
            this.btnAdd1 = new DevComponents.DotNetBar.ButtonX();
            this.label3 = new System.Windows.Forms.Label();
            this.cmbOpenTimes1 = new System.Windows.Forms.ComboBox();
            this.cmbEquipment1 = new System.Windows.Forms.ComboBox();
            this.cmbTimePiece1 = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.txtName1 = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.superTabItem1 = new DevComponents.DotNetBar.SuperTabItem();
            this.superTabControlPanel3 = new DevComponents.DotNetBar.SuperTabControlPanel();
            this.superGridControl3 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.btnDelete3 = new DevComponents.DotNetBar.ButtonX();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.cmbMin3 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbHour3 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbDay3 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.label32 = new System.Windows.Forms.Label();
            this.label33 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.btnChange3 = new DevComponents.DotNetBar.ButtonX();
            this.btnAdd3 = new DevComponents.DotNetBar.ButtonX();
            this.label11 = new System.Windows.Forms.Label();
            this.cmbOpenTimes3 = new System.Windows.Forms.ComboBox();
            this.cmbEquipment3 = new System.Windows.Forms.ComboBox();
            this.cmbTimePiece3 = new System.Windows.Forms.ComboBox();
            this.label12 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.txtName3 = new System.Windows.Forms.TextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.superTabItem3 = new DevComponents.DotNetBar.SuperTabItem();
            this.superTabControlPanel4 = new DevComponents.DotNetBar.SuperTabControlPanel();
            this.superGridControl4 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.btnDelete4 = new DevComponents.DotNetBar.ButtonX();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.cmbMin4 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbHour4 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbDay4 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.label35 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.label37 = new System.Windows.Forms.Label();
            this.btnChange4 = new DevComponents.DotNetBar.ButtonX();
            this.btnAdd4 = new DevComponents.DotNetBar.ButtonX();
            this.label16 = new System.Windows.Forms.Label();
            this.cmbOpenTimes4 = new System.Windows.Forms.ComboBox();
            this.cmbEquipment4 = new System.Windows.Forms.ComboBox();
            this.cmbTimePiece4 = new System.Windows.Forms.ComboBox();
            this.label17 = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.txtName4 = new System.Windows.Forms.TextBox();
            this.label20 = new System.Windows.Forms.Label();
            this.superTabItem4 = new DevComponents.DotNetBar.SuperTabItem();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            this.superTabControlPanel5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewX5)).BeginInit();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeInput9)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeInput10)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.superTabControl1)).BeginInit();
            this.superTabControl1.SuspendLayout();
            this.superTabControlPanel6.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.superTabControlPanel1.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.superTabControlPanel3.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.superTabControlPanel4.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // bar
            // 
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.labelItem1,
            this.btnSave,
            this.btnExit});
            this.bar.Size = new System.Drawing.Size(1008, 41);
            // 
            // btnSave
            // 
            this.btnSave.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnSave.Icon = ((System.Drawing.Icon)(resources.GetObject("btnSave.Icon")));
            this.btnSave.Name = "btnSave";
            this.btnSave.Text = "保存";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnExit
            // 
            this.btnExit.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnExit.Icon = ((System.Drawing.Icon)(resources.GetObject("btnExit.Icon")));
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // superTabItem5
            // 
            this.superTabItem5.AttachedControl = this.superTabControlPanel5;
            this.superTabItem5.GlobalItem = false;
            this.superTabItem5.Name = "superTabItem5";
            this.superTabItem5.Text = "superTabItem5";
            // 
            // superTabControlPanel5
            // 
            this.superTabControlPanel5.Controls.Add(this.buttonX13);
            this.superTabControlPanel5.Controls.Add(this.dataGridViewX5);
            this.superTabControlPanel5.Controls.Add(this.groupBox5);
            this.superTabControlPanel5.Controls.Add(this.textBox1);
            this.superTabControlPanel5.Controls.Add(this.label25);
            this.superTabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.superTabControlPanel5.Location = new System.Drawing.Point(108, 0);
            this.superTabControlPanel5.Name = "superTabControlPanel5";
            this.superTabControlPanel5.Size = new System.Drawing.Size(900, 634);
            this.superTabControlPanel5.TabIndex = 0;
            this.superTabControlPanel5.TabItem = this.superTabItem5;
            // 
            // buttonX13
            // 
            this.buttonX13.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonX13.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonX13.Location = new System.Drawing.Point(584, 131);
            this.buttonX13.Name = "buttonX13";
            this.buttonX13.Size = new System.Drawing.Size(124, 23);
            this.buttonX13.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonX13.TabIndex = 48;
            this.buttonX13.Text = "删除选中权限";
            // 
            // dataGridViewX5
            // 
            this.dataGridViewX5.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridViewX5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewX5.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn13,
            this.dataGridViewTextBoxColumn14,
            this.dataGridViewTextBoxColumn15,
            this.dataGridViewTextBoxColumn16});
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridViewX5.DefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewX5.GridColor = System.Drawing.Color.FromArgb(208, 215, 229);
            this.dataGridViewX5.Location = new System.Drawing.Point(22, 166);
            this.dataGridViewX5.Name = "dataGridViewX5";
            this.dataGridViewX5.RowTemplate.Height = 23;
            this.dataGridViewX5.Size = new System.Drawing.Size(866, 456);
            this.dataGridViewX5.TabIndex = 47;
            // 
            // dataGridViewTextBoxColumn13
            // 
            this.dataGridViewTextBoxColumn13.HeaderText = "门设备";
            this.dataGridViewTextBoxColumn13.Name = "dataGridViewTextBoxColumn13";
            // 
            // dataGridViewTextBoxColumn14
            // 
            this.dataGridViewTextBoxColumn14.HeaderText = "开门时间段";
            this.dataGridViewTextBoxColumn14.Name = "dataGridViewTextBoxColumn14";
            // 
            // dataGridViewTextBoxColumn15
            // 
            this.dataGridViewTextBoxColumn15.HeaderText = "开门次数";
            this.dataGridViewTextBoxColumn15.Name = "dataGridViewTextBoxColumn15";
            // 
            // dataGridViewTextBoxColumn16
            // 
            this.dataGridViewTextBoxColumn16.HeaderText = "有效期";
            this.dataGridViewTextBoxColumn16.Name = "dataGridViewTextBoxColumn16";
            // 
            // groupBox5
            // 
            this.groupBox5.BackColor = System.Drawing.Color.White;
            this.groupBox5.Controls.Add(this.buttonX14);
            this.groupBox5.Controls.Add(this.buttonX15);
            this.groupBox5.Controls.Add(this.dateTimeInput9);
            this.groupBox5.Controls.Add(this.dateTimeInput10);
            this.groupBox5.Controls.Add(this.label21);
            this.groupBox5.Controls.Add(this.comboBox1);
            this.groupBox5.Controls.Add(this.comboBox3);
            this.groupBox5.Controls.Add(this.comboBox5);
            this.groupBox5.Controls.Add(this.label22);
            this.groupBox5.Controls.Add(this.label23);
            this.groupBox5.Controls.Add(this.label24);
            this.groupBox5.Location = new System.Drawing.Point(22, 43);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(542, 117);
            this.groupBox5.TabIndex = 46;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "权限管理";
            // 
            // buttonX14
            // 
            this.buttonX14.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonX14.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonX14.Location = new System.Drawing.Point(351, 88);
            this.buttonX14.Name = "buttonX14";
            this.buttonX14.Size = new System.Drawing.Size(75, 23);
            this.buttonX14.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonX14.TabIndex = 4;
            this.buttonX14.Text = "修改";
            // 
            // buttonX15
            // 
            this.buttonX15.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonX15.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonX15.Location = new System.Drawing.Point(444, 88);
            this.buttonX15.Name = "buttonX15";
            this.buttonX15.Size = new System.Drawing.Size(75, 23);
            this.buttonX15.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonX15.TabIndex = 4;
            this.buttonX15.Text = "添加";
            // 
            // dateTimeInput9
            // 
            this.dateTimeInput9.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeInput9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput9.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeInput9.ButtonDropDown.Visible = true;
            this.dateTimeInput9.Format = DevComponents.Editors.eDateTimePickerFormat.LongTime;
            this.dateTimeInput9.IsPopupCalendarOpen = false;
            this.dateTimeInput9.Location = new System.Drawing.Point(231, 86);
            this.dateTimeInput9.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeInput9.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput9.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeInput9.MonthCalendar.ClearButtonVisible = true;
            this.dateTimeInput9.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeInput9.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeInput9.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeInput9.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeInput9.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder;
            this.dateTimeInput9.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeInput9.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput9.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeInput9.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeInput9.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeInput9.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeInput9.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeInput9.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeInput9.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeInput9.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput9.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeInput9.MonthCalendar.Visible = false;
            this.dateTimeInput9.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeInput9.Name = "dateTimeInput9";
            this.dateTimeInput9.Size = new System.Drawing.Size(89, 21);
            this.dateTimeInput9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeInput9.TabIndex = 3;
            // 
            // dateTimeInput10
            // 
            this.dateTimeInput10.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeInput10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput10.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeInput10.ButtonDropDown.Visible = true;
            this.dateTimeInput10.Format = DevComponents.Editors.eDateTimePickerFormat.Long;
            this.dateTimeInput10.IsPopupCalendarOpen = false;
            this.dateTimeInput10.Location = new System.Drawing.Point(121, 86);
            this.dateTimeInput10.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeInput10.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput10.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeInput10.MonthCalendar.ClearButtonVisible = true;
            this.dateTimeInput10.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeInput10.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeInput10.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeInput10.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeInput10.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder;
            this.dateTimeInput10.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeInput10.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput10.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeInput10.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeInput10.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeInput10.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeInput10.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeInput10.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeInput10.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeInput10.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeInput10.MonthCalendar.TodayButtonVisible = true;
            this.dateTimeInput10.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeInput10.Name = "dateTimeInput10";
            this.dateTimeInput10.Size = new System.Drawing.Size(104, 21);
            this.dateTimeInput10.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeInput10.TabIndex = 3;
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Location = new System.Drawing.Point(255, 56);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(65, 12);
            this.label21.TabIndex = 2;
            this.label21.Text = "开门次数：";
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(316, 53);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(110, 20);
            this.comboBox1.TabIndex = 1;
            // 
            // comboBox3
            // 
            this.comboBox3.FormattingEnabled = true;
            this.comboBox3.Location = new System.Drawing.Point(118, 20);
            this.comboBox3.Name = "comboBox3";
            this.comboBox3.Size = new System.Drawing.Size(121, 20);
            this.comboBox3.TabIndex = 1;
            // 
            // comboBox5
            // 
            this.comboBox5.FormattingEnabled = true;
            this.comboBox5.Location = new System.Drawing.Point(118, 53);
            this.comboBox5.Name = "comboBox5";
            this.comboBox5.Size = new System.Drawing.Size(121, 20);
            this.comboBox5.TabIndex = 1;
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Location = new System.Drawing.Point(33, 23);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(77, 12);
            this.label22.TabIndex = 0;
            this.label22.Text = "选择门设备：";
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new System.Drawing.Point(57, 90);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(53, 12);
            this.label23.TabIndex = 0;
            this.label23.Text = "有效期：";
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.Location = new System.Drawing.Point(21, 56);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(89, 12);
            this.label24.TabIndex = 0;
            this.label24.Text = "选择开门时段：";
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(96, 9);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(170, 21);
            this.textBox1.TabIndex = 45;
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.BackColor = System.Drawing.Color.White;
            this.label25.Location = new System.Drawing.Point(25, 12);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(65, 12);
            this.label25.TabIndex = 44;
            this.label25.Text = "分组名称：";
            // 
            // superTabControl1
            // 
            this.superTabControl1.ControlBox.CloseBox.Name = "";
            this.superTabControl1.ControlBox.MenuBox.Name = "";
            this.superTabControl1.ControlBox.Name = "";
            this.superTabControl1.ControlBox.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.superTabControl1.ControlBox.MenuBox,
            this.superTabControl1.ControlBox.CloseBox});
            this.superTabControl1.Controls.Add(this.superTabControlPanel1);
            this.superTabControl1.Controls.Add(this.superTabControlPanel6);
            this.superTabControl1.Controls.Add(this.superTabControlPanel3);
            this.superTabControl1.Controls.Add(this.superTabControlPanel4);
            this.superTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.superTabControl1.Location = new System.Drawing.Point(0, 41);
            this.superTabControl1.Name = "superTabControl1";
            this.superTabControl1.ReorderTabsEnabled = true;
            this.superTabControl1.SelectedTabFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Bold);
            this.superTabControl1.SelectedTabIndex = 3;
            this.superTabControl1.Size = new System.Drawing.Size(1008, 651);
            this.superTabControl1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Left;
            this.superTabControl1.TabFont = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.superTabControl1.TabIndex = 99;
            this.superTabControl1.Tabs.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.superTabItem1,
            this.superTabItem2,
            this.superTabItem3,
            this.superTabItem4});
            this.superTabControl1.Text = "superTabControl1";
            this.superTabControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // superTabControlPanel6
            // 
            this.superTabControlPanel6.Controls.Add(this.superGridControl2);
            this.superTabControlPanel6.Controls.Add(this.btnDelete2);
            this.superTabControlPanel6.Controls.Add(this.groupBox6);
            this.superTabControlPanel6.Controls.Add(this.txtName2);
            this.superTabControlPanel6.Controls.Add(this.label30);
            this.superTabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.superTabControlPanel6.Location = new System.Drawing.Point(74, 0);
            this.superTabControlPanel6.Name = "superTabControlPanel6";
            this.superTabControlPanel6.Size = new System.Drawing.Size(934, 651);
            this.superTabControlPanel6.TabIndex = 1;
            this.superTabControlPanel6.TabItem = this.superTabItem2;
            // 
            // superGridControl2
            // 
            this.superGridControl2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.superGridControl2.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl2.Location = new System.Drawing.Point(25, 166);
            this.superGridControl2.Name = "superGridControl2";
            this.superGridControl2.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.AllCells;
            gridColumn1.Name = "门设备";
            gridColumn2.Name = "开门时间段";
            gridColumn3.Name = "开门次数";
            gridColumn4.Name = "有效期";
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn1);
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn2);
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn3);
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn4);
            this.superGridControl2.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl2.Size = new System.Drawing.Size(897, 473);
            this.superGridControl2.TabIndex = 44;
            this.superGridControl2.Text = "superGridControl2";
            this.superGridControl2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // btnDelete2
            // 
            this.btnDelete2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnDelete2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnDelete2.Location = new System.Drawing.Point(688, 134);
            this.btnDelete2.Name = "btnDelete2";
            this.btnDelete2.Size = new System.Drawing.Size(124, 23);
            this.btnDelete2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnDelete2.TabIndex = 43;
            this.btnDelete2.Text = "删除选中权限";
            this.btnDelete2.Click += new System.EventHandler(this.btnDelete2_Click);
            // 
            // groupBox6
            // 
            this.groupBox6.BackColor = System.Drawing.Color.White;
            this.groupBox6.Controls.Add(this.cmbMin2);
            this.groupBox6.Controls.Add(this.cmbHour2);
            this.groupBox6.Controls.Add(this.cmbDay2);
            this.groupBox6.Controls.Add(this.label8);
            this.groupBox6.Controls.Add(this.label9);
            this.groupBox6.Controls.Add(this.label31);
            this.groupBox6.Controls.Add(this.btnChange2);
            this.groupBox6.Controls.Add(this.btnAdd2);
            this.groupBox6.Controls.Add(this.label26);
            this.groupBox6.Controls.Add(this.cmbOpenTimes2);
            this.groupBox6.Controls.Add(this.cmbEquipment2);
            this.groupBox6.Controls.Add(this.cmbTimePiece2);
            this.groupBox6.Controls.Add(this.label27);
            this.groupBox6.Controls.Add(this.label28);
            this.groupBox6.Controls.Add(this.label29);
            this.groupBox6.Location = new System.Drawing.Point(25, 43);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(657, 117);
            this.groupBox6.TabIndex = 41;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "权限管理";
            // 
            // cmbMin2
            // 
            this.cmbMin2.DisplayMember = "Text";
            this.cmbMin2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbMin2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMin2.FormattingEnabled = true;
            this.cmbMin2.ItemHeight = 15;
            this.cmbMin2.Location = new System.Drawing.Point(341, 89);
            this.cmbMin2.Name = "cmbMin2";
            this.cmbMin2.Size = new System.Drawing.Size(58, 21);
            this.cmbMin2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbMin2.TabIndex = 30;
            this.cmbMin2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbHour2
            // 
            this.cmbHour2.DisplayMember = "Text";
            this.cmbHour2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbHour2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbHour2.FormattingEnabled = true;
            this.cmbHour2.ItemHeight = 15;
            this.cmbHour2.Location = new System.Drawing.Point(225, 89);
            this.cmbHour2.Name = "cmbHour2";
            this.cmbHour2.Size = new System.Drawing.Size(60, 21);
            this.cmbHour2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbHour2.TabIndex = 31;
            this.cmbHour2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbDay2
            // 
            this.cmbDay2.DisplayMember = "Text";
            this.cmbDay2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbDay2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDay2.FormattingEnabled = true;
            this.cmbDay2.ItemHeight = 15;
            this.cmbDay2.Location = new System.Drawing.Point(118, 89);
            this.cmbDay2.Name = "cmbDay2";
            this.cmbDay2.Size = new System.Drawing.Size(58, 21);
            this.cmbDay2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbDay2.TabIndex = 32;
            this.cmbDay2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(405, 93);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(29, 12);
            this.label8.TabIndex = 28;
            this.label8.Text = "分钟";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(291, 93);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(29, 12);
            this.label9.TabIndex = 27;
            this.label9.Text = "小时";
            // 
            // label31
            // 
            this.label31.AutoSize = true;
            this.label31.Location = new System.Drawing.Point(182, 93);
            this.label31.Name = "label31";
            this.label31.Size = new System.Drawing.Size(17, 12);
            this.label31.TabIndex = 29;
            this.label31.Text = "天";
            // 
            // btnChange2
            // 
            this.btnChange2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnChange2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnChange2.Location = new System.Drawing.Point(471, 88);
            this.btnChange2.Name = "btnChange2";
            this.btnChange2.Size = new System.Drawing.Size(75, 23);
            this.btnChange2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnChange2.TabIndex = 4;
            this.btnChange2.Text = "修改";
            this.btnChange2.Click += new System.EventHandler(this.btnChange2_Click);
            // 
            // btnAdd2
            // 
            this.btnAdd2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnAdd2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnAdd2.Location = new System.Drawing.Point(564, 88);
            this.btnAdd2.Name = "btnAdd2";
            this.btnAdd2.Size = new System.Drawing.Size(75, 23);
            this.btnAdd2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnAdd2.TabIndex = 4;
            this.btnAdd2.Text = "添加";
            this.btnAdd2.Click += new System.EventHandler(this.btnAdd2_Click);
            // 
            // label26
            // 
            this.label26.Location = new System.Drawing.Point(337, 56);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(89, 12);
            this.label26.TabIndex = 2;
            this.label26.Text = "开门次数：";
            this.label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbOpenTimes2
            // 
            this.cmbOpenTimes2.FormattingEnabled = true;
            this.cmbOpenTimes2.Location = new System.Drawing.Point(435, 53);
            this.cmbOpenTimes2.Name = "cmbOpenTimes2";
            this.cmbOpenTimes2.Size = new System.Drawing.Size(110, 20);
            this.cmbOpenTimes2.TabIndex = 1;
            this.cmbOpenTimes2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbEquipment2
            // 
            this.cmbEquipment2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbEquipment2.FormattingEnabled = true;
            this.cmbEquipment2.Location = new System.Drawing.Point(118, 20);
            this.cmbEquipment2.Name = "cmbEquipment2";
            this.cmbEquipment2.Size = new System.Drawing.Size(182, 20);
            this.cmbEquipment2.TabIndex = 1;
            this.cmbEquipment2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbTimePiece2
            // 
            this.cmbTimePiece2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTimePiece2.FormattingEnabled = true;
            this.cmbTimePiece2.Location = new System.Drawing.Point(118, 53);
            this.cmbTimePiece2.Name = "cmbTimePiece2";
            this.cmbTimePiece2.Size = new System.Drawing.Size(182, 20);
            this.cmbTimePiece2.TabIndex = 1;
            this.cmbTimePiece2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label27
            // 
            this.label27.AutoSize = true;
            this.label27.Location = new System.Drawing.Point(33, 23);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(77, 12);
            this.label27.TabIndex = 0;
            this.label27.Text = "选择门设备：";
            // 
            // label28
            // 
            this.label28.AutoSize = true;
            this.label28.Location = new System.Drawing.Point(57, 93);
            this.label28.Name = "label28";
            this.label28.Size = new System.Drawing.Size(53, 12);
            this.label28.TabIndex = 0;
            this.label28.Text = "有效期：";
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Location = new System.Drawing.Point(21, 56);
            this.label29.Name = "label29";
            this.label29.Size = new System.Drawing.Size(89, 12);
            this.label29.TabIndex = 0;
            this.label29.Text = "选择开门时段：";
            // 
            // txtName2
            // 
            this.txtName2.Location = new System.Drawing.Point(112, 9);
            this.txtName2.MaxLength = 20;
            this.txtName2.Name = "txtName2";
            this.txtName2.Size = new System.Drawing.Size(170, 21);
            this.txtName2.TabIndex = 40;
            this.txtName2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label30
            // 
            this.label30.BackColor = System.Drawing.Color.Transparent;
            this.label30.Location = new System.Drawing.Point(3, 12);
            this.label30.Name = "label30";
            this.label30.Size = new System.Drawing.Size(103, 12);
            this.label30.TabIndex = 39;
            this.label30.Text = "分组名称：";
            this.label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // superTabItem2
            // 
            this.superTabItem2.AttachedControl = this.superTabControlPanel6;
            this.superTabItem2.GlobalItem = false;
            this.superTabItem2.Name = "superTabItem2";
            this.superTabItem2.Text = "未定义";
            // 
            // superTabControlPanel1
            // 
            this.superTabControlPanel1.Controls.Add(this.superGridControl1);
            this.superTabControlPanel1.Controls.Add(this.btnDelete1);
            this.superTabControlPanel1.Controls.Add(this.groupBox1);
            this.superTabControlPanel1.Controls.Add(this.txtName1);
            this.superTabControlPanel1.Controls.Add(this.label1);
            this.superTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.superTabControlPanel1.Location = new System.Drawing.Point(74, 0);
            this.superTabControlPanel1.Name = "superTabControlPanel1";
            this.superTabControlPanel1.Size = new System.Drawing.Size(934, 651);
            this.superTabControlPanel1.TabIndex = 99;
            this.superTabControlPanel1.TabItem = this.superTabItem1;
            // 
            // superGridControl1
            // 
            this.superGridControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.superGridControl1.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl1.Location = new System.Drawing.Point(25, 166);
            this.superGridControl1.Name = "superGridControl1";
            this.superGridControl1.RowClick += new System.EventHandler<DevComponents.DotNetBar.SuperGrid.GridRowClickEventArgs>(this.superGridControl1_RowClick);
            this.superGridControl1.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.AllCells;
            gridColumn5.Name = "门设备";
            gridColumn6.Name = "开门时间段";
            gridColumn7.Name = "开门次数";
            gridColumn8.Name = "有效期";
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn5);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn6);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn7);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn8);
            this.superGridControl1.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl1.Size = new System.Drawing.Size(897, 473);
            this.superGridControl1.TabIndex = 10;
            this.superGridControl1.Text = "superGridControl1";
            this.superGridControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // btnDelete1
            // 
            this.btnDelete1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnDelete1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnDelete1.Location = new System.Drawing.Point(653, 131);
            this.btnDelete1.Name = "btnDelete1";
            this.btnDelete1.Size = new System.Drawing.Size(124, 23);
            this.btnDelete1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnDelete1.TabIndex = 9;
            this.btnDelete1.Text = "删除选中权限";
            this.btnDelete1.Click += new System.EventHandler(this.btnDelete1_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.White;
            this.groupBox1.Controls.Add(this.cmbMin1);
            this.groupBox1.Controls.Add(this.cmbHour1);
            this.groupBox1.Controls.Add(this.cmbDay1);
            this.groupBox1.Controls.Add(this.label6);
            this.groupBox1.Controls.Add(this.label7);
            this.groupBox1.Controls.Add(this.label10);
            this.groupBox1.Controls.Add(this.btnChange1);
            this.groupBox1.Controls.Add(this.btnAdd1);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.cmbOpenTimes1);
            this.groupBox1.Controls.Add(this.cmbEquipment1);
            this.groupBox1.Controls.Add(this.cmbTimePiece1);
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Location = new System.Drawing.Point(25, 43);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(622, 117);
            this.groupBox1.TabIndex = 36;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "权限管理";
            // 
            // cmbMin1
            // 
            this.cmbMin1.DisplayMember = "Text";
            this.cmbMin1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbMin1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMin1.FormattingEnabled = true;
            this.cmbMin1.ItemHeight = 15;
            this.cmbMin1.Location = new System.Drawing.Point(341, 88);
            this.cmbMin1.Name = "cmbMin1";
            this.cmbMin1.Size = new System.Drawing.Size(58, 21);
            this.cmbMin1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbMin1.TabIndex = 6;
            this.cmbMin1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbHour1
            // 
            this.cmbHour1.DisplayMember = "Text";
            this.cmbHour1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbHour1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbHour1.FormattingEnabled = true;
            this.cmbHour1.ItemHeight = 15;
            this.cmbHour1.Location = new System.Drawing.Point(223, 88);
            this.cmbHour1.Name = "cmbHour1";
            this.cmbHour1.Size = new System.Drawing.Size(60, 21);
            this.cmbHour1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbHour1.TabIndex = 5;
            this.cmbHour1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbDay1
            // 
            this.cmbDay1.DisplayMember = "Text";
            this.cmbDay1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbDay1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDay1.FormattingEnabled = true;
            this.cmbDay1.ItemHeight = 15;
            this.cmbDay1.Location = new System.Drawing.Point(119, 88);
            this.cmbDay1.Name = "cmbDay1";
            this.cmbDay1.Size = new System.Drawing.Size(58, 21);
            this.cmbDay1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbDay1.TabIndex = 4;
            this.cmbDay1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(402, 92);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(29, 12);
            this.label6.TabIndex = 28;
            this.label6.Text = "分钟";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(289, 92);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(29, 12);
            this.label7.TabIndex = 27;
            this.label7.Text = "小时";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(183, 92);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(17, 12);
            this.label10.TabIndex = 29;
            this.label10.Text = "天";
            // 
            // btnChange1
            // 
            this.btnChange1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnChange1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnChange1.Location = new System.Drawing.Point(456, 87);
            this.btnChange1.Name = "btnChange1";
            this.btnChange1.Size = new System.Drawing.Size(75, 23);
            this.btnChange1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnChange1.TabIndex = 7;
            this.btnChange1.Text = "修改";
            this.btnChange1.Click += new System.EventHandler(this.btnChange1_Click);
            // 
            // btnAdd1
            // 
            this.btnAdd1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnAdd1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnAdd1.Location = new System.Drawing.Point(541, 87);
            this.btnAdd1.Name = "btnAdd1";
            this.btnAdd1.Size = new System.Drawing.Size(75, 23);
            this.btnAdd1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnAdd1.TabIndex = 8;
            this.btnAdd1.Text = "添加";
            this.btnAdd1.Click += new System.EventHandler(this.btnAdd1_Click);
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(327, 57);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(94, 12);
            this.label3.TabIndex = 2;
            this.label3.Text = "开门次数：";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbOpenTimes1
            // 
            this.cmbOpenTimes1.FormattingEnabled = true;
            this.cmbOpenTimes1.Location = new System.Drawing.Point(427, 53);
            this.cmbOpenTimes1.Name = "cmbOpenTimes1";
            this.cmbOpenTimes1.Size = new System.Drawing.Size(110, 20);
            this.cmbOpenTimes1.TabIndex = 3;
            this.cmbOpenTimes1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbEquipment1
            // 
            this.cmbEquipment1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbEquipment1.FormattingEnabled = true;
            this.cmbEquipment1.Location = new System.Drawing.Point(118, 20);
            this.cmbEquipment1.Name = "cmbEquipment1";
            this.cmbEquipment1.Size = new System.Drawing.Size(196, 20);
            this.cmbEquipment1.TabIndex = 1;
            this.cmbEquipment1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbTimePiece1
            // 
            this.cmbTimePiece1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTimePiece1.FormattingEnabled = true;
            this.cmbTimePiece1.Location = new System.Drawing.Point(118, 53);
            this.cmbTimePiece1.Name = "cmbTimePiece1";
            this.cmbTimePiece1.Size = new System.Drawing.Size(196, 20);
            this.cmbTimePiece1.TabIndex = 2;
            this.cmbTimePiece1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(6, 24);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(104, 12);
            this.label5.TabIndex = 0;
            this.label5.Text = "选择门设备：";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(6, 92);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(104, 12);
            this.label4.TabIndex = 0;
            this.label4.Text = "有效期：";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(6, 57);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(104, 12);
            this.label2.TabIndex = 0;
            this.label2.Text = "选择开门时段：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtName1
            // 
            this.txtName1.Location = new System.Drawing.Point(112, 9);
            this.txtName1.MaxLength = 20;
            this.txtName1.Name = "txtName1";
            this.txtName1.Size = new System.Drawing.Size(170, 21);
            this.txtName1.TabIndex = 0;
            this.txtName1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Location = new System.Drawing.Point(3, 12);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(103, 12);
            this.label1.TabIndex = 34;
            this.label1.Text = "分组名称：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // superTabItem1
            // 
            this.superTabItem1.AttachedControl = this.superTabControlPanel1;
            this.superTabItem1.GlobalItem = false;
            this.superTabItem1.Name = "superTabItem1";
            this.superTabItem1.Text = "临时访客";
            // 
            // superTabControlPanel3
            // 
            this.superTabControlPanel3.Controls.Add(this.superGridControl3);
            this.superTabControlPanel3.Controls.Add(this.btnDelete3);
            this.superTabControlPanel3.Controls.Add(this.groupBox3);
            this.superTabControlPanel3.Controls.Add(this.txtName3);
            this.superTabControlPanel3.Controls.Add(this.label15);
            this.superTabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.superTabControlPanel3.Location = new System.Drawing.Point(74, 0);
            this.superTabControlPanel3.Name = "superTabControlPanel3";
            this.superTabControlPanel3.Size = new System.Drawing.Size(934, 651);
            this.superTabControlPanel3.TabIndex = 0;
            this.superTabControlPanel3.TabItem = this.superTabItem3;
            // 
            // superGridControl3
            // 
            this.superGridControl3.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.superGridControl3.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl3.Location = new System.Drawing.Point(25, 166);
            this.superGridControl3.Name = "superGridControl3";
            this.superGridControl3.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.AllCells;
            gridColumn9.Name = "门设备";
            gridColumn10.Name = "开门时间段";
            gridColumn11.Name = "开门次数";
            gridColumn12.Name = "有效期";
            this.superGridControl3.PrimaryGrid.Columns.Add(gridColumn9);
            this.superGridControl3.PrimaryGrid.Columns.Add(gridColumn10);
            this.superGridControl3.PrimaryGrid.Columns.Add(gridColumn11);
            this.superGridControl3.PrimaryGrid.Columns.Add(gridColumn12);
            this.superGridControl3.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl3.Size = new System.Drawing.Size(897, 473);
            this.superGridControl3.TabIndex = 40;
            this.superGridControl3.Text = "superGridControl3";
            this.superGridControl3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // btnDelete3
            // 
            this.btnDelete3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnDelete3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnDelete3.Location = new System.Drawing.Point(705, 129);
            this.btnDelete3.Name = "btnDelete3";
            this.btnDelete3.Size = new System.Drawing.Size(124, 23);
            this.btnDelete3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnDelete3.TabIndex = 43;
            this.btnDelete3.Text = "删除选中权限";
            this.btnDelete3.Click += new System.EventHandler(this.btnDelete3_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.BackColor = System.Drawing.Color.White;
            this.groupBox3.Controls.Add(this.cmbMin3);
            this.groupBox3.Controls.Add(this.cmbHour3);
            this.groupBox3.Controls.Add(this.cmbDay3);
            this.groupBox3.Controls.Add(this.label32);
            this.groupBox3.Controls.Add(this.label33);
            this.groupBox3.Controls.Add(this.label34);
            this.groupBox3.Controls.Add(this.btnChange3);
            this.groupBox3.Controls.Add(this.btnAdd3);
            this.groupBox3.Controls.Add(this.label11);
            this.groupBox3.Controls.Add(this.cmbOpenTimes3);
            this.groupBox3.Controls.Add(this.cmbEquipment3);
            this.groupBox3.Controls.Add(this.cmbTimePiece3);
            this.groupBox3.Controls.Add(this.label12);
            this.groupBox3.Controls.Add(this.label13);
            this.groupBox3.Controls.Add(this.label14);
            this.groupBox3.Location = new System.Drawing.Point(25, 43);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(674, 117);
            this.groupBox3.TabIndex = 41;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "权限管理";
            // 
            // cmbMin3
            // 
            this.cmbMin3.DisplayMember = "Text";
            this.cmbMin3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbMin3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMin3.FormattingEnabled = true;
            this.cmbMin3.ItemHeight = 15;
            this.cmbMin3.Location = new System.Drawing.Point(340, 86);
            this.cmbMin3.Name = "cmbMin3";
            this.cmbMin3.Size = new System.Drawing.Size(58, 21);
            this.cmbMin3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbMin3.TabIndex = 30;
            this.cmbMin3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbHour3
            // 
            this.cmbHour3.DisplayMember = "Text";
            this.cmbHour3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbHour3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbHour3.FormattingEnabled = true;
            this.cmbHour3.ItemHeight = 15;
            this.cmbHour3.Location = new System.Drawing.Point(222, 86);
            this.cmbHour3.Name = "cmbHour3";
            this.cmbHour3.Size = new System.Drawing.Size(60, 21);
            this.cmbHour3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbHour3.TabIndex = 31;
            this.cmbHour3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbDay3
            // 
            this.cmbDay3.DisplayMember = "Text";
            this.cmbDay3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbDay3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDay3.FormattingEnabled = true;
            this.cmbDay3.ItemHeight = 15;
            this.cmbDay3.Location = new System.Drawing.Point(118, 86);
            this.cmbDay3.Name = "cmbDay3";
            this.cmbDay3.Size = new System.Drawing.Size(58, 21);
            this.cmbDay3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbDay3.TabIndex = 32;
            this.cmbDay3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label32
            // 
            this.label32.AutoSize = true;
            this.label32.Location = new System.Drawing.Point(404, 90);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(29, 12);
            this.label32.TabIndex = 28;
            this.label32.Text = "分钟";
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Location = new System.Drawing.Point(288, 90);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(29, 12);
            this.label33.TabIndex = 27;
            this.label33.Text = "小时";
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Location = new System.Drawing.Point(182, 90);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(17, 12);
            this.label34.TabIndex = 29;
            this.label34.Text = "天";
            // 
            // btnChange3
            // 
            this.btnChange3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnChange3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnChange3.Location = new System.Drawing.Point(480, 85);
            this.btnChange3.Name = "btnChange3";
            this.btnChange3.Size = new System.Drawing.Size(75, 23);
            this.btnChange3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnChange3.TabIndex = 4;
            this.btnChange3.Text = "修改";
            this.btnChange3.Click += new System.EventHandler(this.btnChange3_Click);
            // 
            // btnAdd3
            // 
            this.btnAdd3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnAdd3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnAdd3.Location = new System.Drawing.Point(573, 85);
            this.btnAdd3.Name = "btnAdd3";
            this.btnAdd3.Size = new System.Drawing.Size(75, 23);
            this.btnAdd3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnAdd3.TabIndex = 4;
            this.btnAdd3.Text = "添加";
            this.btnAdd3.Click += new System.EventHandler(this.btnAdd3_Click);
            // 
            // label11
            // 
            this.label11.BackColor = System.Drawing.SystemColors.Window;
            this.label11.Location = new System.Drawing.Point(323, 56);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(105, 12);
            this.label11.TabIndex = 2;
            this.label11.Text = "开门次数：";
            this.label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbOpenTimes3
            // 
            this.cmbOpenTimes3.FormattingEnabled = true;
            this.cmbOpenTimes3.Location = new System.Drawing.Point(435, 53);
            this.cmbOpenTimes3.Name = "cmbOpenTimes3";
            this.cmbOpenTimes3.Size = new System.Drawing.Size(110, 20);
            this.cmbOpenTimes3.TabIndex = 1;
            this.cmbOpenTimes3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbEquipment3
            // 
            this.cmbEquipment3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbEquipment3.FormattingEnabled = true;
            this.cmbEquipment3.Location = new System.Drawing.Point(118, 20);
            this.cmbEquipment3.Name = "cmbEquipment3";
            this.cmbEquipment3.Size = new System.Drawing.Size(199, 20);
            this.cmbEquipment3.TabIndex = 1;
            this.cmbEquipment3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbTimePiece3
            // 
            this.cmbTimePiece3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTimePiece3.FormattingEnabled = true;
            this.cmbTimePiece3.Location = new System.Drawing.Point(118, 53);
            this.cmbTimePiece3.Name = "cmbTimePiece3";
            this.cmbTimePiece3.Size = new System.Drawing.Size(199, 20);
            this.cmbTimePiece3.TabIndex = 1;
            this.cmbTimePiece3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(33, 23);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(77, 12);
            this.label12.TabIndex = 0;
            this.label12.Text = "选择门设备：";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(57, 90);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(53, 12);
            this.label13.TabIndex = 0;
            this.label13.Text = "有效期：";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(21, 56);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(89, 12);
            this.label14.TabIndex = 0;
            this.label14.Text = "选择开门时段：";
            // 
            // txtName3
            // 
            this.txtName3.Location = new System.Drawing.Point(112, 9);
            this.txtName3.MaxLength = 20;
            this.txtName3.Name = "txtName3";
            this.txtName3.Size = new System.Drawing.Size(170, 21);
            this.txtName3.TabIndex = 40;
            this.txtName3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label15
            // 
            this.label15.BackColor = System.Drawing.Color.Transparent;
            this.label15.Location = new System.Drawing.Point(3, 12);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(103, 12);
            this.label15.TabIndex = 39;
            this.label15.Text = "分组名称：";
            this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // superTabItem3
            // 
            this.superTabItem3.AttachedControl = this.superTabControlPanel3;
            this.superTabItem3.GlobalItem = false;
            this.superTabItem3.Name = "superTabItem3";
            this.superTabItem3.Text = "未定义";
            // 
            // superTabControlPanel4
            // 
            this.superTabControlPanel4.Controls.Add(this.superGridControl4);
            this.superTabControlPanel4.Controls.Add(this.btnDelete4);
            this.superTabControlPanel4.Controls.Add(this.groupBox4);
            this.superTabControlPanel4.Controls.Add(this.txtName4);
            this.superTabControlPanel4.Controls.Add(this.label20);
            this.superTabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.superTabControlPanel4.Location = new System.Drawing.Point(74, 0);
            this.superTabControlPanel4.Name = "superTabControlPanel4";
            this.superTabControlPanel4.Size = new System.Drawing.Size(934, 651);
            this.superTabControlPanel4.TabIndex = 0;
            this.superTabControlPanel4.TabItem = this.superTabItem4;
            // 
            // superGridControl4
            // 
            this.superGridControl4.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.superGridControl4.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl4.Location = new System.Drawing.Point(25, 166);
            this.superGridControl4.Name = "superGridControl4";
            this.superGridControl4.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.AllCells;
            gridColumn13.Name = "门设备";
            gridColumn14.Name = "开门时间段";
            gridColumn15.Name = "开门次数";
            gridColumn16.Name = "有效期";
            this.superGridControl4.PrimaryGrid.Columns.Add(gridColumn13);
            this.superGridControl4.PrimaryGrid.Columns.Add(gridColumn14);
            this.superGridControl4.PrimaryGrid.Columns.Add(gridColumn15);
            this.superGridControl4.PrimaryGrid.Columns.Add(gridColumn16);
            this.superGridControl4.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl4.Size = new System.Drawing.Size(897, 473);
            this.superGridControl4.TabIndex = 44;
            this.superGridControl4.Text = "superGridControl4";
            this.superGridControl4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // btnDelete4
            // 
            this.btnDelete4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnDelete4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnDelete4.Location = new System.Drawing.Point(632, 131);
            this.btnDelete4.Name = "btnDelete4";
            this.btnDelete4.Size = new System.Drawing.Size(124, 23);
            this.btnDelete4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnDelete4.TabIndex = 43;
            this.btnDelete4.Text = "删除选中权限";
            this.btnDelete4.Click += new System.EventHandler(this.btnDelete4_Click);
            // 
            // groupBox4
            // 
            this.groupBox4.BackColor = System.Drawing.Color.White;
            this.groupBox4.Controls.Add(this.cmbMin4);
            this.groupBox4.Controls.Add(this.cmbHour4);
            this.groupBox4.Controls.Add(this.cmbDay4);
            this.groupBox4.Controls.Add(this.label35);
            this.groupBox4.Controls.Add(this.label36);
            this.groupBox4.Controls.Add(this.label37);
            this.groupBox4.Controls.Add(this.btnChange4);
            this.groupBox4.Controls.Add(this.btnAdd4);
            this.groupBox4.Controls.Add(this.label16);
            this.groupBox4.Controls.Add(this.cmbOpenTimes4);
            this.groupBox4.Controls.Add(this.cmbEquipment4);
            this.groupBox4.Controls.Add(this.cmbTimePiece4);
            this.groupBox4.Controls.Add(this.label17);
            this.groupBox4.Controls.Add(this.label18);
            this.groupBox4.Controls.Add(this.label19);
            this.groupBox4.Location = new System.Drawing.Point(25, 43);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(601, 117);
            this.groupBox4.TabIndex = 41;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "权限管理";
            // 
            // cmbMin4
            // 
            this.cmbMin4.DisplayMember = "Text";
            this.cmbMin4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbMin4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMin4.FormattingEnabled = true;
            this.cmbMin4.ItemHeight = 15;
            this.cmbMin4.Location = new System.Drawing.Point(340, 88);
            this.cmbMin4.Name = "cmbMin4";
            this.cmbMin4.Size = new System.Drawing.Size(58, 21);
            this.cmbMin4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbMin4.TabIndex = 30;
            this.cmbMin4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbHour4
            // 
            this.cmbHour4.DisplayMember = "Text";
            this.cmbHour4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbHour4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbHour4.FormattingEnabled = true;
            this.cmbHour4.ItemHeight = 15;
            this.cmbHour4.Location = new System.Drawing.Point(223, 88);
            this.cmbHour4.Name = "cmbHour4";
            this.cmbHour4.Size = new System.Drawing.Size(60, 21);
            this.cmbHour4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbHour4.TabIndex = 31;
            this.cmbHour4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbDay4
            // 
            this.cmbDay4.DisplayMember = "Text";
            this.cmbDay4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbDay4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDay4.FormattingEnabled = true;
            this.cmbDay4.ItemHeight = 15;
            this.cmbDay4.Location = new System.Drawing.Point(117, 88);
            this.cmbDay4.Name = "cmbDay4";
            this.cmbDay4.Size = new System.Drawing.Size(58, 21);
            this.cmbDay4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbDay4.TabIndex = 32;
            this.cmbDay4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label35
            // 
            this.label35.AutoSize = true;
            this.label35.Location = new System.Drawing.Point(404, 92);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(29, 12);
            this.label35.TabIndex = 28;
            this.label35.Text = "分钟";
            // 
            // label36
            // 
            this.label36.AutoSize = true;
            this.label36.Location = new System.Drawing.Point(282, 92);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(29, 12);
            this.label36.TabIndex = 27;
            this.label36.Text = "小时";
            // 
            // label37
            // 
            this.label37.AutoSize = true;
            this.label37.Location = new System.Drawing.Point(181, 92);
            this.label37.Name = "label37";
            this.label37.Size = new System.Drawing.Size(17, 12);
            this.label37.TabIndex = 29;
            this.label37.Text = "天";
            // 
            // btnChange4
            // 
            this.btnChange4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnChange4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnChange4.Location = new System.Drawing.Point(469, 88);
            this.btnChange4.Name = "btnChange4";
            this.btnChange4.Size = new System.Drawing.Size(64, 23);
            this.btnChange4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnChange4.TabIndex = 4;
            this.btnChange4.Text = "修改";
            this.btnChange4.Click += new System.EventHandler(this.btnChange4_Click);
            // 
            // btnAdd4
            // 
            this.btnAdd4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnAdd4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnAdd4.Location = new System.Drawing.Point(537, 88);
            this.btnAdd4.Name = "btnAdd4";
            this.btnAdd4.Size = new System.Drawing.Size(58, 23);
            this.btnAdd4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnAdd4.TabIndex = 4;
            this.btnAdd4.Text = "添加";
            this.btnAdd4.Click += new System.EventHandler(this.btnAdd4_Click);
            // 
            // label16
            // 
            this.label16.Location = new System.Drawing.Point(342, 56);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(121, 17);
            this.label16.TabIndex = 2;
            this.label16.Text = "开门次数：";
            this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbOpenTimes4
            // 
            this.cmbOpenTimes4.FormattingEnabled = true;
            this.cmbOpenTimes4.Location = new System.Drawing.Point(469, 53);
            this.cmbOpenTimes4.Name = "cmbOpenTimes4";
            this.cmbOpenTimes4.Size = new System.Drawing.Size(110, 20);
            this.cmbOpenTimes4.TabIndex = 1;
            this.cmbOpenTimes4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbEquipment4
            // 
            this.cmbEquipment4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbEquipment4.FormattingEnabled = true;
            this.cmbEquipment4.Location = new System.Drawing.Point(118, 20);
            this.cmbEquipment4.Name = "cmbEquipment4";
            this.cmbEquipment4.Size = new System.Drawing.Size(206, 20);
            this.cmbEquipment4.TabIndex = 1;
            this.cmbEquipment4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // cmbTimePiece4
            // 
            this.cmbTimePiece4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTimePiece4.FormattingEnabled = true;
            this.cmbTimePiece4.Location = new System.Drawing.Point(118, 53);
            this.cmbTimePiece4.Name = "cmbTimePiece4";
            this.cmbTimePiece4.Size = new System.Drawing.Size(206, 20);
            this.cmbTimePiece4.TabIndex = 1;
            this.cmbTimePiece4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Location = new System.Drawing.Point(33, 23);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(77, 12);
            this.label17.TabIndex = 0;
            this.label17.Text = "选择门设备：";
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(57, 92);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(53, 12);
            this.label18.TabIndex = 0;
            this.label18.Text = "有效期：";
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(21, 56);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(89, 12);
            this.label19.TabIndex = 0;
            this.label19.Text = "选择开门时段：";
            // 
            // txtName4
            // 
            this.txtName4.Location = new System.Drawing.Point(112, 9);
            this.txtName4.MaxLength = 20;
            this.txtName4.Name = "txtName4";
            this.txtName4.Size = new System.Drawing.Size(170, 21);
            this.txtName4.TabIndex = 40;
            this.txtName4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            // 
            // label20
            // 
            this.label20.BackColor = System.Drawing.Color.Transparent;
            this.label20.Location = new System.Drawing.Point(3, 12);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(103, 12);
            this.label20.TabIndex = 39;
            this.label20.Text = "分组名称：";
            this.label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // superTabItem4
            // 
            this.superTabItem4.AttachedControl = this.superTabControlPanel4;
            this.superTabItem4.GlobalItem = false;
            this.superTabItem4.Name = "superTabItem4";
            this.superTabItem4.Text = "未定义";
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "                                  ";
            // 
            // frmPermission
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1008, 692);
            this.Controls.Add(this.superTabControl1);
            this.Name = "frmPermission";
            this.Text = "frmPermissionNew";
            this.Load += new System.EventHandler(this.frmPermission_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName1_KeyDown);
            this.Controls.SetChildIndex(this.bar, 0);
            this.Controls.SetChildIndex(this.superTabControl1, 0);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            this.superTabControlPanel5.ResumeLayout(false);
            this.superTabControlPanel5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewX5)).EndInit();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeInput9)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeInput10)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.superTabControl1)).EndInit();
            this.superTabControl1.ResumeLayout(false);
            this.superTabControlPanel6.ResumeLayout(false);
            this.superTabControlPanel6.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.superTabControlPanel1.ResumeLayout(false);
            this.superTabControlPanel1.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.superTabControlPanel3.ResumeLayout(false);
            this.superTabControlPanel3.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.superTabControlPanel4.ResumeLayout(false);
            this.superTabControlPanel4.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private DevComponents.DotNetBar.ButtonItem btnSave;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private DevComponents.DotNetBar.SuperTabItem superTabItem5;
        private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel5;
        private DevComponents.DotNetBar.ButtonX buttonX13;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX5;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn13;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn14;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn15;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn16;
        private System.Windows.Forms.GroupBox groupBox5;
        private DevComponents.DotNetBar.ButtonX buttonX14;
        private DevComponents.DotNetBar.ButtonX buttonX15;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeInput9;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeInput10;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.ComboBox comboBox1;
        private System.Windows.Forms.ComboBox comboBox3;
        private System.Windows.Forms.ComboBox comboBox5;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label24;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.Label label25;
        private DevComponents.DotNetBar.SuperTabControl superTabControl1;
        private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel4;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl4;
        private DevComponents.DotNetBar.ButtonX btnDelete4;
        private System.Windows.Forms.GroupBox groupBox4;
        private DevComponents.DotNetBar.ButtonX btnChange4;
        private DevComponents.DotNetBar.ButtonX btnAdd4;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.ComboBox cmbOpenTimes4;
        private System.Windows.Forms.ComboBox cmbEquipment4;
        private System.Windows.Forms.ComboBox cmbTimePiece4;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.TextBox txtName4;
        private System.Windows.Forms.Label label20;
        private DevComponents.DotNetBar.SuperTabItem superTabItem4;
        private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel3;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl3;
        private DevComponents.DotNetBar.ButtonX btnDelete3;
        private System.Windows.Forms.GroupBox groupBox3;
        private DevComponents.DotNetBar.ButtonX btnChange3;
        private DevComponents.DotNetBar.ButtonX btnAdd3;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.ComboBox cmbOpenTimes3;
        private System.Windows.Forms.ComboBox cmbEquipment3;
        private System.Windows.Forms.ComboBox cmbTimePiece3;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.TextBox txtName3;
        private System.Windows.Forms.Label label15;
        private DevComponents.DotNetBar.SuperTabItem superTabItem3;
        private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel6;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl2;
        private DevComponents.DotNetBar.ButtonX btnDelete2;
        private System.Windows.Forms.GroupBox groupBox6;
        private DevComponents.DotNetBar.ButtonX btnChange2;
        private DevComponents.DotNetBar.ButtonX btnAdd2;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.ComboBox cmbOpenTimes2;
        private System.Windows.Forms.ComboBox cmbEquipment2;
        private System.Windows.Forms.ComboBox cmbTimePiece2;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.Label label28;
        private System.Windows.Forms.Label label29;
        private System.Windows.Forms.TextBox txtName2;
        private System.Windows.Forms.Label label30;
        private DevComponents.DotNetBar.SuperTabItem superTabItem2;
        private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel1;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl1;
        private DevComponents.DotNetBar.ButtonX btnDelete1;
        private System.Windows.Forms.GroupBox groupBox1;
        private DevComponents.DotNetBar.ButtonX btnChange1;
        private DevComponents.DotNetBar.ButtonX btnAdd1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.ComboBox cmbOpenTimes1;
        private System.Windows.Forms.ComboBox cmbEquipment1;
        private System.Windows.Forms.ComboBox cmbTimePiece1;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtName1;
        private System.Windows.Forms.Label label1;
        private DevComponents.DotNetBar.SuperTabItem superTabItem1;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbMin3;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbHour3;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbDay3;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.Label label34;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbMin2;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbHour2;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbDay2;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label31;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbMin1;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbHour1;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbDay1;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label10;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbMin4;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbHour4;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbDay4;
        private System.Windows.Forms.Label label35;
        private System.Windows.Forms.Label label36;
        private System.Windows.Forms.Label label37;
        private DevComponents.DotNetBar.LabelItem labelItem1;
    }
}

namespace VisitorManagement
{
    partial class frmStatement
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
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn1 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn2 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn3 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn4 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn5 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn6 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn7 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn8 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn9 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmStatement));
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn10 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn11 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn12 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn13 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn14 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            this.btnExport = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.txtCardNum = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.dateTimeDayEnd = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.labTo = new System.Windows.Forms.Label();
            this.dateTimeDayBegin = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.label2 = new System.Windows.Forms.Label();
            this.sgRecord = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.btnSearch = new DevComponents.DotNetBar.ButtonItem();
            this.dateTimeMinBegin = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.dateTimeMinEnd = new DevComponents.Editors.DateTimeAdv.DateTimeInput();
            this.picturePersonel = new System.Windows.Forms.PictureBox();
            this.pictureCard = new System.Windows.Forms.PictureBox();
            this.labPicPersonnel = new System.Windows.Forms.Label();
            this.labCard = new System.Windows.Forms.Label();
            this.superGridControl2 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.txtCardID = new System.Windows.Forms.TextBox();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            this.cmbDateTime = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.ChkShowOnlyEntry = new System.Windows.Forms.CheckBox();
            this.butEditDesc = new DevComponents.DotNetBar.ButtonItem();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayEnd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayBegin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinBegin)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinEnd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePersonel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureCard)).BeginInit();
            this.SuspendLayout();
            // 
            // bar
            // 
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.labelItem1,
            this.btnSearch,
            this.btnExport,
            this.butEditDesc,
            this.btnExit});
            this.bar.Size = new System.Drawing.Size(1016, 55);
            // 
            // btnExport
            // 
            this.btnExport.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnExport.Image = ((System.Drawing.Image)(resources.GetObject("btnExport.Image")));
            this.btnExport.ImagePaddingHorizontal = 30;
            this.btnExport.ImagePaddingVertical = 20;
            this.btnExport.Name = "btnExport";
            this.btnExport.Text = "导出";
            this.btnExport.Click += new System.EventHandler(this.btnExport_Click);
            // 
            // btnExit
            // 
            this.btnExit.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnExit.Image = ((System.Drawing.Image)(resources.GetObject("btnExit.Image")));
            this.btnExit.ImagePaddingHorizontal = 30;
            this.btnExit.ImagePaddingVertical = 20;
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // txtCardNum
            // 
            this.txtCardNum.Location = new System.Drawing.Point(529, 78);
            this.txtCardNum.Name = "txtCardNum";
            this.txtCardNum.Size = new System.Drawing.Size(106, 21);
            this.txtCardNum.TabIndex = 3;
            this.txtCardNum.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName_KeyDown);
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(427, 81);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(96, 12);
            this.label5.TabIndex = 25;
            this.label5.Text = "证件号：";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(211, 81);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(93, 12);
            this.label4.TabIndex = 24;
            this.label4.Text = "卡号：";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtName
            // 
            this.txtName.Location = new System.Drawing.Point(99, 78);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(106, 21);
            this.txtName.TabIndex = 1;
            this.txtName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName_KeyDown);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(0, 81);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(93, 12);
            this.label1.TabIndex = 23;
            this.label1.Text = "姓名：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // dateTimeDayEnd
            // 
            this.dateTimeDayEnd.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeDayEnd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeDayEnd.ButtonDropDown.Visible = true;
            this.dateTimeDayEnd.Format = DevComponents.Editors.eDateTimePickerFormat.Long;
            this.dateTimeDayEnd.IsPopupCalendarOpen = false;
            this.dateTimeDayEnd.Location = new System.Drawing.Point(331, 105);
            this.dateTimeDayEnd.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeDayEnd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeDayEnd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeDayEnd.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeDayEnd.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeDayEnd.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeDayEnd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayEnd.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeDayEnd.Name = "dateTimeDayEnd";
            this.dateTimeDayEnd.Size = new System.Drawing.Size(125, 21);
            this.dateTimeDayEnd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeDayEnd.TabIndex = 6;
            // 
            // labTo
            // 
            this.labTo.AutoSize = true;
            this.labTo.Location = new System.Drawing.Point(308, 109);
            this.labTo.Name = "labTo";
            this.labTo.Size = new System.Drawing.Size(17, 12);
            this.labTo.TabIndex = 33;
            this.labTo.Text = "至";
            // 
            // dateTimeDayBegin
            // 
            this.dateTimeDayBegin.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeDayBegin.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeDayBegin.ButtonDropDown.Visible = true;
            this.dateTimeDayBegin.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.dateTimeDayBegin.Format = DevComponents.Editors.eDateTimePickerFormat.Long;
            this.dateTimeDayBegin.IsPopupCalendarOpen = false;
            this.dateTimeDayBegin.Location = new System.Drawing.Point(99, 105);
            this.dateTimeDayBegin.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeDayBegin.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeDayBegin.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeDayBegin.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeDayBegin.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeDayBegin.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeDayBegin.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeDayBegin.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeDayBegin.Name = "dateTimeDayBegin";
            this.dateTimeDayBegin.Size = new System.Drawing.Size(125, 21);
            this.dateTimeDayBegin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeDayBegin.TabIndex = 4;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(0, 109);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(93, 12);
            this.label2.TabIndex = 31;
            this.label2.Text = "访问时间：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // sgRecord
            // 
            this.sgRecord.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.sgRecord.BackColor = System.Drawing.Color.White;
            this.sgRecord.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.sgRecord.ForeColor = System.Drawing.Color.Black;
            this.sgRecord.Location = new System.Drawing.Point(20, 144);
            this.sgRecord.Name = "sgRecord";
            gridColumn1.DataPropertyName = "Name";
            gridColumn1.FilterAutoScan = true;
            gridColumn1.Name = "姓名";
            gridColumn2.Name = "年龄";
            gridColumn3.DataPropertyName = "CardClass";
            gridColumn3.Name = "证件类型";
            gridColumn4.DataPropertyName = "CardID";
            gridColumn4.Name = "证件号";
            gridColumn5.DataPropertyName = "VisitTime";
            gridColumn5.Name = "访问时间";
            gridColumn6.Name = "登记卡数";
            gridColumn7.Name = "公司名称";
            gridColumn8.Name = "被访人";
            gridColumn9.Name = "访问事由";
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn1);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn2);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn3);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn4);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn5);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn6);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn7);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn8);
            this.sgRecord.PrimaryGrid.Columns.Add(gridColumn9);
            this.sgRecord.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.sgRecord.PrimaryGrid.DefaultVisualStyles.ColumnHeaderStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.sgRecord.PrimaryGrid.ReadOnly = true;
            this.sgRecord.PrimaryGrid.ShowTreeButtons = true;
            this.sgRecord.PrimaryGrid.ShowTreeLines = true;
            this.sgRecord.Size = new System.Drawing.Size(792, 476);
            this.sgRecord.TabIndex = 8;
            this.sgRecord.Text = "superGridControl1";
            this.sgRecord.ColumnResized += new System.EventHandler<DevComponents.DotNetBar.SuperGrid.GridColumnEventArgs>(this.superGridControl1_ColumnResized);
            this.sgRecord.Click += new System.EventHandler(this.sgRecord_Click);
            this.sgRecord.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName_KeyDown);
            // 
            // btnSearch
            // 
            this.btnSearch.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnSearch.Icon = ((System.Drawing.Icon)(resources.GetObject("btnSearch.Icon")));
            this.btnSearch.ImagePaddingHorizontal = 30;
            this.btnSearch.ImagePaddingVertical = 20;
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "搜索";
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // dateTimeMinBegin
            // 
            this.dateTimeMinBegin.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeMinBegin.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeMinBegin.ButtonDropDown.Visible = true;
            this.dateTimeMinBegin.Format = DevComponents.Editors.eDateTimePickerFormat.Time;
            this.dateTimeMinBegin.IsPopupCalendarOpen = false;
            this.dateTimeMinBegin.Location = new System.Drawing.Point(230, 105);
            this.dateTimeMinBegin.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeMinBegin.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeMinBegin.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeMinBegin.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeMinBegin.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeMinBegin.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeMinBegin.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinBegin.MonthCalendar.Visible = false;
            this.dateTimeMinBegin.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeMinBegin.Name = "dateTimeMinBegin";
            this.dateTimeMinBegin.Size = new System.Drawing.Size(72, 21);
            this.dateTimeMinBegin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeMinBegin.TabIndex = 5;
            // 
            // dateTimeMinEnd
            // 
            this.dateTimeMinEnd.BackgroundStyle.Class = "DateTimeInputBackground";
            this.dateTimeMinEnd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown;
            this.dateTimeMinEnd.ButtonDropDown.Visible = true;
            this.dateTimeMinEnd.Format = DevComponents.Editors.eDateTimePickerFormat.Time;
            this.dateTimeMinEnd.IsPopupCalendarOpen = false;
            this.dateTimeMinEnd.Location = new System.Drawing.Point(462, 105);
            this.dateTimeMinEnd.MonthCalendar.AnnuallyMarkedDates = new System.DateTime[0];
            this.dateTimeMinEnd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.MonthCalendar.CalendarDimensions = new System.Drawing.Size(1, 1);
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1;
            this.dateTimeMinEnd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.MonthCalendar.DisplayMonth = new System.DateTime(2014, 6, 1, 0, 0, 0, 0);
            this.dateTimeMinEnd.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday;
            this.dateTimeMinEnd.MonthCalendar.MarkedDates = new System.DateTime[0];
            this.dateTimeMinEnd.MonthCalendar.MonthlyMarkedDates = new System.DateTime[0];
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90;
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
            this.dateTimeMinEnd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.dateTimeMinEnd.MonthCalendar.Visible = false;
            this.dateTimeMinEnd.MonthCalendar.WeeklyMarkedDays = new System.DayOfWeek[0];
            this.dateTimeMinEnd.Name = "dateTimeMinEnd";
            this.dateTimeMinEnd.Size = new System.Drawing.Size(72, 21);
            this.dateTimeMinEnd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.dateTimeMinEnd.TabIndex = 7;
            // 
            // picturePersonel
            // 
            this.picturePersonel.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.picturePersonel.Location = new System.Drawing.Point(818, 381);
            this.picturePersonel.Name = "picturePersonel";
            this.picturePersonel.Size = new System.Drawing.Size(186, 141);
            this.picturePersonel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picturePersonel.TabIndex = 49;
            this.picturePersonel.TabStop = false;
            // 
            // pictureCard
            // 
            this.pictureCard.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.pictureCard.Location = new System.Drawing.Point(818, 193);
            this.pictureCard.Name = "pictureCard";
            this.pictureCard.Size = new System.Drawing.Size(186, 141);
            this.pictureCard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureCard.TabIndex = 48;
            this.pictureCard.TabStop = false;
            // 
            // labPicPersonnel
            // 
            this.labPicPersonnel.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.labPicPersonnel.AutoSize = true;
            this.labPicPersonnel.Location = new System.Drawing.Point(818, 353);
            this.labPicPersonnel.Name = "labPicPersonnel";
            this.labPicPersonnel.Size = new System.Drawing.Size(53, 12);
            this.labPicPersonnel.TabIndex = 46;
            this.labPicPersonnel.Text = "个人照：";
            // 
            // labCard
            // 
            this.labCard.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.labCard.AutoSize = true;
            this.labCard.Location = new System.Drawing.Point(818, 165);
            this.labCard.Name = "labCard";
            this.labCard.Size = new System.Drawing.Size(53, 12);
            this.labCard.TabIndex = 47;
            this.labCard.Text = "证件照：";
            // 
            // superGridControl2
            // 
            this.superGridControl2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.superGridControl2.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl2.Location = new System.Drawing.Point(20, 626);
            this.superGridControl2.Name = "superGridControl2";
            this.superGridControl2.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.AllCells;
            gridColumn10.Name = "总登记人数";
            gridColumn11.Name = "总卡片";
            gridColumn12.Name = "平均每天登记人数";
            gridColumn13.Name = "平均每天卡数";
            gridColumn14.Name = "时间范围";
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn10);
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn11);
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn12);
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn13);
            this.superGridControl2.PrimaryGrid.Columns.Add(gridColumn14);
            this.superGridControl2.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl2.PrimaryGrid.DefaultVisualStyles.ColumnHeaderStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl2.PrimaryGrid.ReadOnly = true;
            this.superGridControl2.PrimaryGrid.SelectionGranularity = DevComponents.DotNetBar.SuperGrid.SelectionGranularity.Row;
            this.superGridControl2.Size = new System.Drawing.Size(792, 58);
            this.superGridControl2.TabIndex = 50;
            this.superGridControl2.Text = "superGridControl2";
            // 
            // txtCardID
            // 
            this.txtCardID.Location = new System.Drawing.Point(310, 78);
            this.txtCardID.Name = "txtCardID";
            this.txtCardID.Size = new System.Drawing.Size(106, 21);
            this.txtCardID.TabIndex = 1;
            this.txtCardID.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName_KeyDown);
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "                                  ";
            // 
            // cmbDateTime
            // 
            this.cmbDateTime.DisplayMember = "Text";
            this.cmbDateTime.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbDateTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDateTime.FormattingEnabled = true;
            this.cmbDateTime.ItemHeight = 15;
            this.cmbDateTime.Location = new System.Drawing.Point(541, 105);
            this.cmbDateTime.Name = "cmbDateTime";
            this.cmbDateTime.Size = new System.Drawing.Size(121, 21);
            this.cmbDateTime.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbDateTime.TabIndex = 51;
            this.cmbDateTime.SelectedIndexChanged += new System.EventHandler(this.cmbDateTime_SelectedIndexChanged);
            // 
            // ChkShowOnlyEntry
            // 
            this.ChkShowOnlyEntry.AutoSize = true;
            this.ChkShowOnlyEntry.Location = new System.Drawing.Point(643, 81);
            this.ChkShowOnlyEntry.Name = "ChkShowOnlyEntry";
            this.ChkShowOnlyEntry.Size = new System.Drawing.Size(120, 16);
            this.ChkShowOnlyEntry.TabIndex = 52;
            this.ChkShowOnlyEntry.Text = "仅显示未离开访客";
            this.ChkShowOnlyEntry.UseVisualStyleBackColor = true;
            // 
            // butEditDesc
            // 
            this.butEditDesc.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.butEditDesc.Image = ((System.Drawing.Image)(resources.GetObject("butEditDesc.Image")));
            this.butEditDesc.Name = "butEditDesc";
            this.butEditDesc.Text = "修改被访人";
            this.butEditDesc.Click += new System.EventHandler(this.butEditDesc_Click);
            // 
            // frmStatement
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1016, 696);
            this.Controls.Add(this.ChkShowOnlyEntry);
            this.Controls.Add(this.cmbDateTime);
            this.Controls.Add(this.superGridControl2);
            this.Controls.Add(this.picturePersonel);
            this.Controls.Add(this.pictureCard);
            this.Controls.Add(this.labPicPersonnel);
            this.Controls.Add(this.labCard);
            this.Controls.Add(this.sgRecord);
            this.Controls.Add(this.dateTimeMinEnd);
            this.Controls.Add(this.dateTimeDayEnd);
            this.Controls.Add(this.labTo);
            this.Controls.Add(this.dateTimeMinBegin);
            this.Controls.Add(this.dateTimeDayBegin);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtCardNum);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtCardID);
            this.Controls.Add(this.txtName);
            this.Controls.Add(this.label1);
            this.Name = "frmStatement";
            this.Text = "frmStatement";
            this.Load += new System.EventHandler(this.frmStatement_Load);
            this.Controls.SetChildIndex(this.bar, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.txtName, 0);
            this.Controls.SetChildIndex(this.txtCardID, 0);
            this.Controls.SetChildIndex(this.label4, 0);
            this.Controls.SetChildIndex(this.label5, 0);
            this.Controls.SetChildIndex(this.txtCardNum, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            this.Controls.SetChildIndex(this.dateTimeDayBegin, 0);
            this.Controls.SetChildIndex(this.dateTimeMinBegin, 0);
            this.Controls.SetChildIndex(this.labTo, 0);
            this.Controls.SetChildIndex(this.dateTimeDayEnd, 0);
            this.Controls.SetChildIndex(this.dateTimeMinEnd, 0);
            this.Controls.SetChildIndex(this.sgRecord, 0);
            this.Controls.SetChildIndex(this.labCard, 0);
            this.Controls.SetChildIndex(this.labPicPersonnel, 0);
            this.Controls.SetChildIndex(this.pictureCard, 0);
            this.Controls.SetChildIndex(this.picturePersonel, 0);
            this.Controls.SetChildIndex(this.superGridControl2, 0);
            this.Controls.SetChildIndex(this.cmbDateTime, 0);
            this.Controls.SetChildIndex(this.ChkShowOnlyEntry, 0);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayEnd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeDayBegin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinBegin)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateTimeMinEnd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePersonel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureCard)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private DevComponents.DotNetBar.ButtonItem btnExport;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private System.Windows.Forms.TextBox txtCardNum;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtName;
        private System.Windows.Forms.Label label1;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeDayEnd;
        private System.Windows.Forms.Label labTo;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeDayBegin;
        private System.Windows.Forms.Label label2;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl sgRecord;
        private DevComponents.DotNetBar.ButtonItem btnSearch;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeMinBegin;
        private DevComponents.Editors.DateTimeAdv.DateTimeInput dateTimeMinEnd;
        private System.Windows.Forms.PictureBox picturePersonel;
        private System.Windows.Forms.PictureBox pictureCard;
        private System.Windows.Forms.Label labPicPersonnel;
        private System.Windows.Forms.Label labCard;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl2;
        private System.Windows.Forms.TextBox txtCardID;
        private DevComponents.DotNetBar.LabelItem labelItem1;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbDateTime;
        private System.Windows.Forms.CheckBox ChkShowOnlyEntry;
        private DevComponents.DotNetBar.ButtonItem butEditDesc;
    }
}

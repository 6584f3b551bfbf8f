namespace VisitorManagement
{
    partial class frmLostCard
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLostCard));
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn1 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn2 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn3 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn4 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn5 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn6 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn7 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn8 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            this.btnSearch = new DevComponents.DotNetBar.ButtonItem();
            this.btnLostCard = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.label1 = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.superGridControl1 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.pictureCard = new System.Windows.Forms.PictureBox();
            this.picturePersonel = new System.Windows.Forms.PictureBox();
            this.labCard = new System.Windows.Forms.Label();
            this.labPicPersonnel = new System.Windows.Forms.Label();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureCard)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePersonel)).BeginInit();
            this.SuspendLayout();
            // 
            // bar
            // 
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.labelItem1,
            this.btnSearch,
            this.btnLostCard,
            this.btnExit});
            this.bar.Size = new System.Drawing.Size(1008, 41);
            // 
            // btnSearch
            // 
            this.btnSearch.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnSearch.Icon = ((System.Drawing.Icon)(resources.GetObject("btnSearch.Icon")));
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "搜索";
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // btnLostCard
            // 
            this.btnLostCard.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnLostCard.Icon = ((System.Drawing.Icon)(resources.GetObject("btnLostCard.Icon")));
            this.btnLostCard.Name = "btnLostCard";
            this.btnLostCard.Text = "挂失";
            this.btnLostCard.Click += new System.EventHandler(this.btnLostCard_Click);
            // 
            // btnExit
            // 
            this.btnExit.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnExit.Icon = ((System.Drawing.Icon)(resources.GetObject("btnExit.Icon")));
            this.btnExit.Name = "btnExit";
            this.btnExit.Text = "退出";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(0, 62);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(69, 12);
            this.label1.TabIndex = 23;
            this.label1.Text = "姓名：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtName
            // 
            this.txtName.Location = new System.Drawing.Point(75, 59);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(183, 21);
            this.txtName.TabIndex = 24;
            this.txtName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName_KeyDown);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(12, 97);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(113, 12);
            this.label5.TabIndex = 25;
            this.label5.Text = "请选择遗失的卡片：";
            // 
            // superGridControl1
            // 
            this.superGridControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.superGridControl1.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl1.Location = new System.Drawing.Point(14, 112);
            this.superGridControl1.Name = "superGridControl1";
            gridColumn1.DataPropertyName = "Name";
            gridColumn1.Name = "姓名";
            gridColumn2.DataPropertyName = "Gender";
            gridColumn2.Name = "性别";
            gridColumn3.DataPropertyName = "Age";
            gridColumn3.Name = "年龄";
            gridColumn4.DataPropertyName = "CardClass";
            gridColumn4.Name = "证件类型";
            gridColumn5.DataPropertyName = "IDCard";
            gridColumn5.Name = "证件号";
            gridColumn6.DataPropertyName = "CardNum";
            gridColumn6.Name = "持有卡数";
            gridColumn7.DataPropertyName = "VisitTime";
            gridColumn7.Name = "访问时间";
            gridColumn8.DataPropertyName = "VisitTimes";
            gridColumn8.Name = "访问次数";
            gridColumn8.Visible = false;
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn1);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn2);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn3);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn4);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn5);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn6);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn7);
            this.superGridControl1.PrimaryGrid.Columns.Add(gridColumn8);
            this.superGridControl1.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridControl1.PrimaryGrid.ReadOnly = true;
            this.superGridControl1.PrimaryGrid.ShowTreeButtons = true;
            this.superGridControl1.PrimaryGrid.ShowTreeLines = true;
            this.superGridControl1.Size = new System.Drawing.Size(741, 575);
            this.superGridControl1.TabIndex = 26;
            this.superGridControl1.Text = "superGridControl1";
            this.superGridControl1.CellClick += new System.EventHandler<DevComponents.DotNetBar.SuperGrid.GridCellClickEventArgs>(this.superGridControl1_CellClick);
            this.superGridControl1.ColumnResized += new System.EventHandler<DevComponents.DotNetBar.SuperGrid.GridColumnEventArgs>(this.superGridControl1_ColumnResized);
            this.superGridControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtName_KeyDown);
            // 
            // pictureCard
            // 
            this.pictureCard.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.pictureCard.Location = new System.Drawing.Point(763, 145);
            this.pictureCard.Name = "pictureCard";
            this.pictureCard.Size = new System.Drawing.Size(235, 178);
            this.pictureCard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureCard.TabIndex = 27;
            this.pictureCard.TabStop = false;
            // 
            // picturePersonel
            // 
            this.picturePersonel.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.picturePersonel.Location = new System.Drawing.Point(763, 367);
            this.picturePersonel.Name = "picturePersonel";
            this.picturePersonel.Size = new System.Drawing.Size(235, 178);
            this.picturePersonel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picturePersonel.TabIndex = 28;
            this.picturePersonel.TabStop = false;
            // 
            // labCard
            // 
            this.labCard.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.labCard.AutoSize = true;
            this.labCard.Location = new System.Drawing.Point(761, 121);
            this.labCard.Name = "labCard";
            this.labCard.Size = new System.Drawing.Size(53, 12);
            this.labCard.TabIndex = 29;
            this.labCard.Text = "证件照：";
            // 
            // labPicPersonnel
            // 
            this.labPicPersonnel.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.labPicPersonnel.AutoSize = true;
            this.labPicPersonnel.Location = new System.Drawing.Point(763, 340);
            this.labPicPersonnel.Name = "labPicPersonnel";
            this.labPicPersonnel.Size = new System.Drawing.Size(53, 12);
            this.labPicPersonnel.TabIndex = 29;
            this.labPicPersonnel.Text = "个人照：";
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "                                  ";
            // 
            // frmLostCard
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1008, 692);
            this.Controls.Add(this.labPicPersonnel);
            this.Controls.Add(this.labCard);
            this.Controls.Add(this.picturePersonel);
            this.Controls.Add(this.pictureCard);
            this.Controls.Add(this.superGridControl1);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.txtName);
            this.Controls.Add(this.label1);
            this.Name = "frmLostCard";
            this.Text = "frmLostCardNew";
            this.Load += new System.EventHandler(this.frmLostCard_Load);
            this.Controls.SetChildIndex(this.bar, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.txtName, 0);
            this.Controls.SetChildIndex(this.label5, 0);
            this.Controls.SetChildIndex(this.superGridControl1, 0);
            this.Controls.SetChildIndex(this.pictureCard, 0);
            this.Controls.SetChildIndex(this.picturePersonel, 0);
            this.Controls.SetChildIndex(this.labCard, 0);
            this.Controls.SetChildIndex(this.labPicPersonnel, 0);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureCard)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePersonel)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private DevComponents.DotNetBar.ButtonItem btnSearch;
        private DevComponents.DotNetBar.ButtonItem btnLostCard;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtName;
        private System.Windows.Forms.Label label5;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl1;
        private System.Windows.Forms.PictureBox pictureCard;
        private System.Windows.Forms.PictureBox picturePersonel;
        private System.Windows.Forms.Label labCard;
        private System.Windows.Forms.Label labPicPersonnel;
        private DevComponents.DotNetBar.LabelItem labelItem1;
    }
}

namespace VisitorManagement
{
    partial class frmOperator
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmOperator));
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn1 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn2 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn3 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn4 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridRow gridRow1 = new DevComponents.DotNetBar.SuperGrid.GridRow();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell1 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell2 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell3 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell4 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridRow gridRow2 = new DevComponents.DotNetBar.SuperGrid.GridRow();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell5 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell6 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell7 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell8 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridRow gridRow3 = new DevComponents.DotNetBar.SuperGrid.GridRow();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell9 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell10 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell11 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridCell gridCell12 = new DevComponents.DotNetBar.SuperGrid.GridCell();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn5 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn6 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn7 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            DevComponents.DotNetBar.SuperGrid.GridColumn gridColumn8 = new DevComponents.DotNetBar.SuperGrid.GridColumn();
            this.btnAddOperator = new DevComponents.DotNetBar.ButtonItem();
            this.btnSave = new DevComponents.DotNetBar.ButtonItem();
            this.btnDelete = new DevComponents.DotNetBar.ButtonItem();
            this.btnExit = new DevComponents.DotNetBar.ButtonItem();
            this.label1 = new System.Windows.Forms.Label();
            this.txtUserID = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtPsw = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.txtPswSure = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.txtPswAsw = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.superGridPermission = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.superGridOperator = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.cmbPswQsw = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.comboItem1 = new DevComponents.Editors.ComboItem();
            this.comboItem2 = new DevComponents.Editors.ComboItem();
            this.comboItem3 = new DevComponents.Editors.ComboItem();
            this.comboItem4 = new DevComponents.Editors.ComboItem();
            this.comboItem5 = new DevComponents.Editors.ComboItem();
            this.comboItem6 = new DevComponents.Editors.ComboItem();
            this.comboItem7 = new DevComponents.Editors.ComboItem();
            this.comboItem8 = new DevComponents.Editors.ComboItem();
            this.comboItem9 = new DevComponents.Editors.ComboItem();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            this.SuspendLayout();
            // 
            // bar
            // 
            this.bar.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.labelItem1,
            this.btnAddOperator,
            this.btnSave,
            this.btnDelete,
            this.btnExit});
            this.bar.Size = new System.Drawing.Size(1016, 41);
            // 
            // btnAddOperator
            // 
            this.btnAddOperator.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnAddOperator.Icon = ((System.Drawing.Icon)(resources.GetObject("btnAddOperator.Icon")));
            this.btnAddOperator.Name = "btnAddOperator";
            this.btnAddOperator.Text = "添加";
            this.btnAddOperator.Click += new System.EventHandler(this.btnAddOperator_Click);
            // 
            // btnSave
            // 
            this.btnSave.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnSave.Icon = ((System.Drawing.Icon)(resources.GetObject("btnSave.Icon")));
            this.btnSave.Name = "btnSave";
            this.btnSave.Text = "保存";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnDelete.Icon = ((System.Drawing.Icon)(resources.GetObject("btnDelete.Icon")));
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Text = "删除";
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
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
            this.label1.Location = new System.Drawing.Point(0, 50);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(119, 18);
            this.label1.TabIndex = 23;
            this.label1.Text = "操作员名称：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtUserID
            // 
            this.txtUserID.Location = new System.Drawing.Point(119, 47);
            this.txtUserID.Name = "txtUserID";
            this.txtUserID.Size = new System.Drawing.Size(112, 21);
            this.txtUserID.TabIndex = 1;
            this.txtUserID.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(0, 77);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(119, 18);
            this.label2.TabIndex = 23;
            this.label2.Text = "操作员密码：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtPsw
            // 
            this.txtPsw.Location = new System.Drawing.Point(119, 74);
            this.txtPsw.Name = "txtPsw";
            this.txtPsw.Size = new System.Drawing.Size(112, 21);
            this.txtPsw.TabIndex = 2;
            this.txtPsw.UseSystemPasswordChar = true;
            this.txtPsw.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(0, 104);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(119, 18);
            this.label3.TabIndex = 23;
            this.label3.Text = "密码确认：";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtPswSure
            // 
            this.txtPswSure.Location = new System.Drawing.Point(119, 101);
            this.txtPswSure.Name = "txtPswSure";
            this.txtPswSure.Size = new System.Drawing.Size(112, 21);
            this.txtPswSure.TabIndex = 3;
            this.txtPswSure.UseSystemPasswordChar = true;
            this.txtPswSure.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(0, 131);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(119, 18);
            this.label4.TabIndex = 23;
            this.label4.Text = "密码提问：";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(0, 158);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(119, 18);
            this.label5.TabIndex = 23;
            this.label5.Text = "密码答案：";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // txtPswAsw
            // 
            this.txtPswAsw.Location = new System.Drawing.Point(119, 155);
            this.txtPswAsw.Name = "txtPswAsw";
            this.txtPswAsw.Size = new System.Drawing.Size(112, 21);
            this.txtPswAsw.TabIndex = 5;
            this.txtPswAsw.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(12, 200);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(77, 12);
            this.label6.TabIndex = 23;
            this.label6.Text = "操作员权限：";
            // 
            // superGridPermission
            // 
            this.superGridPermission.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridPermission.Location = new System.Drawing.Point(14, 228);
            this.superGridPermission.Name = "superGridPermission";
            this.superGridPermission.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.Fill;
            gridColumn1.Name = "权限内容";
            gridColumn2.Name = "无权";
            gridColumn3.Name = "只查";
            gridColumn4.Name = "更改";
            this.superGridPermission.PrimaryGrid.Columns.Add(gridColumn1);
            this.superGridPermission.PrimaryGrid.Columns.Add(gridColumn2);
            this.superGridPermission.PrimaryGrid.Columns.Add(gridColumn3);
            this.superGridPermission.PrimaryGrid.Columns.Add(gridColumn4);
            gridCell1.Value = "系统设置管理";
            gridCell2.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell2.Value = "0";
            gridCell3.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell3.Value = "0";
            gridCell4.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell4.Value = "0";
            gridRow1.Cells.Add(gridCell1);
            gridRow1.Cells.Add(gridCell2);
            gridRow1.Cells.Add(gridCell3);
            gridRow1.Cells.Add(gridCell4);
            gridCell5.Value = "权限分组管理";
            gridCell6.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell6.Value = "0";
            gridCell7.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell7.Value = "0";
            gridCell8.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell8.Value = "0";
            gridRow2.Cells.Add(gridCell5);
            gridRow2.Cells.Add(gridCell6);
            gridRow2.Cells.Add(gridCell7);
            gridRow2.Cells.Add(gridCell8);
            gridCell9.Value = "操作人员管理";
            gridCell10.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell10.Value = "0";
            gridCell11.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell11.Value = "0";
            gridCell12.EditorType = typeof(DevComponents.DotNetBar.SuperGrid.GridCheckBoxXEditControl);
            gridCell12.Value = "0";
            gridRow3.Cells.Add(gridCell9);
            gridRow3.Cells.Add(gridCell10);
            gridRow3.Cells.Add(gridCell11);
            gridRow3.Cells.Add(gridCell12);
            this.superGridPermission.PrimaryGrid.Rows.Add(gridRow1);
            this.superGridPermission.PrimaryGrid.Rows.Add(gridRow2);
            this.superGridPermission.PrimaryGrid.Rows.Add(gridRow3);
            this.superGridPermission.PrimaryGrid.ShowRowHeaders = false;
            this.superGridPermission.Size = new System.Drawing.Size(216, 159);
            this.superGridPermission.TabIndex = 6;
            this.superGridPermission.Text = "superGridControl1";
            this.superGridPermission.CellClick += new System.EventHandler<DevComponents.DotNetBar.SuperGrid.GridCellClickEventArgs>(this.superGridPermission_CellClick);
            this.superGridPermission.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            // 
            // superGridOperator
            // 
            this.superGridOperator.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.superGridOperator.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridOperator.Location = new System.Drawing.Point(236, 47);
            this.superGridOperator.Name = "superGridOperator";
            this.superGridOperator.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.AllCells;
            gridColumn5.Name = "操作员名称";
            gridColumn6.Name = "系统设置管理";
            gridColumn7.Name = "权限分组管理";
            gridColumn8.Name = "操作人员管理";
            this.superGridOperator.PrimaryGrid.Columns.Add(gridColumn5);
            this.superGridOperator.PrimaryGrid.Columns.Add(gridColumn6);
            this.superGridOperator.PrimaryGrid.Columns.Add(gridColumn7);
            this.superGridOperator.PrimaryGrid.Columns.Add(gridColumn8);
            this.superGridOperator.PrimaryGrid.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            this.superGridOperator.PrimaryGrid.ReadOnly = true;
            this.superGridOperator.Size = new System.Drawing.Size(791, 462);
            this.superGridOperator.TabIndex = 7;
            this.superGridOperator.Text = "superGridControl2";
            this.superGridOperator.CellClick += new System.EventHandler<DevComponents.DotNetBar.SuperGrid.GridCellClickEventArgs>(this.superGridOperator_CellClick);
            this.superGridOperator.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            // 
            // cmbPswQsw
            // 
            this.cmbPswQsw.DisplayMember = "Text";
            this.cmbPswQsw.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbPswQsw.FormattingEnabled = true;
            this.cmbPswQsw.ItemHeight = 15;
            this.cmbPswQsw.Items.AddRange(new object[] {
            this.comboItem1,
            this.comboItem2,
            this.comboItem3,
            this.comboItem4,
            this.comboItem5,
            this.comboItem6,
            this.comboItem7,
            this.comboItem8,
            this.comboItem9});
            this.cmbPswQsw.Location = new System.Drawing.Point(119, 128);
            this.cmbPswQsw.Name = "cmbPswQsw";
            this.cmbPswQsw.Size = new System.Drawing.Size(112, 21);
            this.cmbPswQsw.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbPswQsw.TabIndex = 4;
            this.cmbPswQsw.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            // 
            // comboItem1
            // 
            this.comboItem1.Text = "你的名字是什么？";
            // 
            // comboItem2
            // 
            this.comboItem2.Text = "您母亲的姓名是？";
            // 
            // comboItem3
            // 
            this.comboItem3.Text = "您配偶的生日是？";
            // 
            // comboItem4
            // 
            this.comboItem4.Text = "您的工号（学号）是？";
            // 
            // comboItem5
            // 
            this.comboItem5.Text = "您母亲的生日是？";
            // 
            // comboItem6
            // 
            this.comboItem6.Text = "您班主任的名字是？";
            // 
            // comboItem7
            // 
            this.comboItem7.Text = "您父亲的姓名是？";
            // 
            // comboItem8
            // 
            this.comboItem8.Text = "您父亲的生日是？";
            // 
            // comboItem9
            // 
            this.comboItem9.Text = "您配偶的姓名是？";
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "                                  ";
            // 
            // frmOperator
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1016, 521);
            this.Controls.Add(this.cmbPswQsw);
            this.Controls.Add(this.superGridOperator);
            this.Controls.Add(this.superGridPermission);
            this.Controls.Add(this.txtPswAsw);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtPswSure);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtPsw);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtUserID);
            this.Controls.Add(this.label1);
            this.Name = "frmOperator";
            this.Text = "frmCreatOperatorNew";
            this.Load += new System.EventHandler(this.frmOperator_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUserID_KeyDown);
            this.Controls.SetChildIndex(this.bar, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.txtUserID, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            this.Controls.SetChildIndex(this.txtPsw, 0);
            this.Controls.SetChildIndex(this.label3, 0);
            this.Controls.SetChildIndex(this.txtPswSure, 0);
            this.Controls.SetChildIndex(this.label4, 0);
            this.Controls.SetChildIndex(this.label5, 0);
            this.Controls.SetChildIndex(this.label6, 0);
            this.Controls.SetChildIndex(this.txtPswAsw, 0);
            this.Controls.SetChildIndex(this.superGridPermission, 0);
            this.Controls.SetChildIndex(this.superGridOperator, 0);
            this.Controls.SetChildIndex(this.cmbPswQsw, 0);
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private DevComponents.DotNetBar.ButtonItem btnAddOperator;
        private DevComponents.DotNetBar.ButtonItem btnSave;
        private DevComponents.DotNetBar.ButtonItem btnDelete;
        private DevComponents.DotNetBar.ButtonItem btnExit;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtUserID;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtPsw;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtPswSure;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox txtPswAsw;
        private System.Windows.Forms.Label label6;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridPermission;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridOperator;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbPswQsw;
        private DevComponents.Editors.ComboItem comboItem1;
        private DevComponents.Editors.ComboItem comboItem2;
        private DevComponents.Editors.ComboItem comboItem3;
        private DevComponents.Editors.ComboItem comboItem4;
        private DevComponents.Editors.ComboItem comboItem5;
        private DevComponents.Editors.ComboItem comboItem6;
        private DevComponents.Editors.ComboItem comboItem7;
        private DevComponents.Editors.ComboItem comboItem8;
        private DevComponents.Editors.ComboItem comboItem9;
        private DevComponents.DotNetBar.LabelItem labelItem1;
    }
}

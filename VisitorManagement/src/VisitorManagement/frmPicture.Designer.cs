namespace VisitorManagement
{
    partial class frmPicture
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
            this.picPersonal = new System.Windows.Forms.PictureBox();
            this.picCardPhoto = new System.Windows.Forms.PictureBox();
            this.labName = new System.Windows.Forms.Label();
            this.labGender = new System.Windows.Forms.Label();
            this.labCardID = new System.Windows.Forms.Label();
            this.labNameValue = new System.Windows.Forms.Label();
            this.labGenderValue = new System.Windows.Forms.Label();
            this.labCardIDValue = new System.Windows.Forms.Label();
            this.labCardNum = new System.Windows.Forms.Label();
            this.labCardNumValue = new System.Windows.Forms.Label();
            this.LbLRegTimeValue = new System.Windows.Forms.Label();
            this.LbLRegTime = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.picPersonal)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picCardPhoto)).BeginInit();
            this.SuspendLayout();
            // 
            // picPersonal
            // 
            this.picPersonal.Location = new System.Drawing.Point(732, 144);
            this.picPersonal.Name = "picPersonal";
            this.picPersonal.Size = new System.Drawing.Size(415, 319);
            this.picPersonal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picPersonal.TabIndex = 0;
            this.picPersonal.TabStop = false;
            this.picPersonal.Click += new System.EventHandler(this.picPersonal_Click);
            // 
            // picCardPhoto
            // 
            this.picCardPhoto.Location = new System.Drawing.Point(179, 166);
            this.picCardPhoto.Name = "picCardPhoto";
            this.picCardPhoto.Size = new System.Drawing.Size(394, 317);
            this.picCardPhoto.TabIndex = 1;
            this.picCardPhoto.TabStop = false;
            this.picCardPhoto.Click += new System.EventHandler(this.picCardPhoto_Click);
            // 
            // labName
            // 
            this.labName.AutoSize = true;
            this.labName.BackColor = System.Drawing.Color.Transparent;
            this.labName.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labName.ForeColor = System.Drawing.Color.White;
            this.labName.Location = new System.Drawing.Point(77, 630);
            this.labName.Name = "labName";
            this.labName.Size = new System.Drawing.Size(66, 19);
            this.labName.TabIndex = 2;
            this.labName.Text = "姓名：";
            // 
            // labGender
            // 
            this.labGender.AutoSize = true;
            this.labGender.BackColor = System.Drawing.Color.Transparent;
            this.labGender.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labGender.ForeColor = System.Drawing.Color.White;
            this.labGender.Location = new System.Drawing.Point(295, 630);
            this.labGender.Name = "labGender";
            this.labGender.Size = new System.Drawing.Size(66, 19);
            this.labGender.TabIndex = 3;
            this.labGender.Text = "性别：";
            // 
            // labCardID
            // 
            this.labCardID.AutoSize = true;
            this.labCardID.BackColor = System.Drawing.Color.Transparent;
            this.labCardID.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labCardID.ForeColor = System.Drawing.Color.White;
            this.labCardID.Location = new System.Drawing.Point(540, 630);
            this.labCardID.Name = "labCardID";
            this.labCardID.Size = new System.Drawing.Size(104, 19);
            this.labCardID.TabIndex = 4;
            this.labCardID.Text = "身份证号：";
            // 
            // labNameValue
            // 
            this.labNameValue.AutoSize = true;
            this.labNameValue.BackColor = System.Drawing.Color.Transparent;
            this.labNameValue.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labNameValue.ForeColor = System.Drawing.Color.White;
            this.labNameValue.Location = new System.Drawing.Point(137, 630);
            this.labNameValue.Name = "labNameValue";
            this.labNameValue.Size = new System.Drawing.Size(129, 19);
            this.labNameValue.TabIndex = 2;
            this.labNameValue.Text = "labNameValue";
            // 
            // labGenderValue
            // 
            this.labGenderValue.AutoSize = true;
            this.labGenderValue.BackColor = System.Drawing.Color.Transparent;
            this.labGenderValue.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labGenderValue.ForeColor = System.Drawing.Color.White;
            this.labGenderValue.Location = new System.Drawing.Point(355, 630);
            this.labGenderValue.Name = "labGenderValue";
            this.labGenderValue.Size = new System.Drawing.Size(149, 19);
            this.labGenderValue.TabIndex = 2;
            this.labGenderValue.Text = "labGenderValue";
            // 
            // labCardIDValue
            // 
            this.labCardIDValue.AutoSize = true;
            this.labCardIDValue.BackColor = System.Drawing.Color.Transparent;
            this.labCardIDValue.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labCardIDValue.ForeColor = System.Drawing.Color.White;
            this.labCardIDValue.Location = new System.Drawing.Point(638, 630);
            this.labCardIDValue.Name = "labCardIDValue";
            this.labCardIDValue.Size = new System.Drawing.Size(149, 19);
            this.labCardIDValue.TabIndex = 2;
            this.labCardIDValue.Text = "labCardIDValue";
            // 
            // labCardNum
            // 
            this.labCardNum.AutoSize = true;
            this.labCardNum.BackColor = System.Drawing.Color.Transparent;
            this.labCardNum.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labCardNum.ForeColor = System.Drawing.Color.White;
            this.labCardNum.Location = new System.Drawing.Point(828, 630);
            this.labCardNum.Name = "labCardNum";
            this.labCardNum.Size = new System.Drawing.Size(104, 19);
            this.labCardNum.TabIndex = 4;
            this.labCardNum.Text = "登记卡数：";
            // 
            // labCardNumValue
            // 
            this.labCardNumValue.AutoSize = true;
            this.labCardNumValue.BackColor = System.Drawing.Color.Transparent;
            this.labCardNumValue.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labCardNumValue.ForeColor = System.Drawing.Color.White;
            this.labCardNumValue.Location = new System.Drawing.Point(926, 630);
            this.labCardNumValue.Name = "labCardNumValue";
            this.labCardNumValue.Size = new System.Drawing.Size(159, 19);
            this.labCardNumValue.TabIndex = 2;
            this.labCardNumValue.Text = "labCardNumValue";
            // 
            // LbLRegTimeValue
            // 
            this.LbLRegTimeValue.AutoSize = true;
            this.LbLRegTimeValue.BackColor = System.Drawing.Color.Transparent;
            this.LbLRegTimeValue.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.LbLRegTimeValue.ForeColor = System.Drawing.Color.White;
            this.LbLRegTimeValue.Location = new System.Drawing.Point(414, 577);
            this.LbLRegTimeValue.Name = "LbLRegTimeValue";
            this.LbLRegTimeValue.Size = new System.Drawing.Size(236, 19);
            this.LbLRegTimeValue.TabIndex = 6;
            this.LbLRegTimeValue.Text = "2015年10月21日 09:46:51";
            this.LbLRegTimeValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // LbLRegTime
            // 
            this.LbLRegTime.AutoSize = true;
            this.LbLRegTime.BackColor = System.Drawing.Color.Transparent;
            this.LbLRegTime.Font = new System.Drawing.Font("宋体", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.LbLRegTime.ForeColor = System.Drawing.Color.White;
            this.LbLRegTime.Location = new System.Drawing.Point(315, 577);
            this.LbLRegTime.Name = "LbLRegTime";
            this.LbLRegTime.Size = new System.Drawing.Size(104, 19);
            this.LbLRegTime.TabIndex = 5;
            this.LbLRegTime.Text = "登记时间：";
            // 
            // frmPicture
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.HotTrack;
            this.ClientSize = new System.Drawing.Size(1919, 700);
            this.Controls.Add(this.LbLRegTimeValue);
            this.Controls.Add(this.LbLRegTime);
            this.Controls.Add(this.labCardNum);
            this.Controls.Add(this.labCardID);
            this.Controls.Add(this.labGender);
            this.Controls.Add(this.labCardNumValue);
            this.Controls.Add(this.labCardIDValue);
            this.Controls.Add(this.labGenderValue);
            this.Controls.Add(this.labNameValue);
            this.Controls.Add(this.labName);
            this.Controls.Add(this.picCardPhoto);
            this.Controls.Add(this.picPersonal);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmPicture";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "frmPicture";
            this.Load += new System.EventHandler(this.frmPicture_Load);
            this.Click += new System.EventHandler(this.frmPicture_Click);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmPicture_KeyDown);
            this.Resize += new System.EventHandler(this.frmPicture_Resize);
            ((System.ComponentModel.ISupportInitialize)(this.picPersonal)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picCardPhoto)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.PictureBox picPersonal;
        private System.Windows.Forms.PictureBox picCardPhoto;
        private System.Windows.Forms.Label labName;
        private System.Windows.Forms.Label labGender;
        private System.Windows.Forms.Label labCardID;
        private System.Windows.Forms.Label labNameValue;
        private System.Windows.Forms.Label labGenderValue;
        private System.Windows.Forms.Label labCardIDValue;
        private System.Windows.Forms.Label labCardNum;
        private System.Windows.Forms.Label labCardNumValue;
        private System.Windows.Forms.Label LbLRegTimeValue;
        private System.Windows.Forms.Label LbLRegTime;
    }
}

namespace VisitorManagement
{
    partial class frmStyle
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmStyle));
            this.PicBottom = new System.Windows.Forms.PictureBox();
            this.PnlTitle = new System.Windows.Forms.Panel();
            this.LblTitle = new System.Windows.Forms.Label();
            this.PnlTitleRight = new System.Windows.Forms.Panel();
            this.PicRightImage = new System.Windows.Forms.PictureBox();
            this.PicLeftImage = new System.Windows.Forms.PictureBox();
            this.PnlTitleLeft = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.PicBottom)).BeginInit();
            this.PnlTitle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PicRightImage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PicLeftImage)).BeginInit();
            this.SuspendLayout();
            // 
            // PicBottom
            // 
            this.PicBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.PicBottom.Image = ((System.Drawing.Image)(resources.GetObject("PicBottom.Image")));
            this.PicBottom.Location = new System.Drawing.Point(0, 442);
            this.PicBottom.Name = "PicBottom";
            this.PicBottom.Size = new System.Drawing.Size(514, 8);
            this.PicBottom.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PicBottom.TabIndex = 31;
            this.PicBottom.TabStop = false;
            // 
            // PnlTitle
            // 
            this.PnlTitle.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("PnlTitle.BackgroundImage")));
            this.PnlTitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.PnlTitle.Controls.Add(this.LblTitle);
            this.PnlTitle.Controls.Add(this.PnlTitleLeft);
            this.PnlTitle.Controls.Add(this.PnlTitleRight);
            this.PnlTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.PnlTitle.Location = new System.Drawing.Point(0, 0);
            this.PnlTitle.Name = "PnlTitle";
            this.PnlTitle.Size = new System.Drawing.Size(514, 35);
            this.PnlTitle.TabIndex = 32;
            // 
            // LblTitle
            // 
            this.LblTitle.BackColor = System.Drawing.Color.Transparent;
            this.LblTitle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.LblTitle.Font = new System.Drawing.Font("宋体", 12F);
            this.LblTitle.ForeColor = System.Drawing.Color.White;
            this.LblTitle.Location = new System.Drawing.Point(34, 0);
            this.LblTitle.Name = "LblTitle";
            this.LblTitle.Size = new System.Drawing.Size(452, 35);
            this.LblTitle.TabIndex = 3;
            this.LblTitle.Text = "Title";
            this.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // PnlTitleRight
            // 
            this.PnlTitleRight.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("PnlTitleRight.BackgroundImage")));
            this.PnlTitleRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.PnlTitleRight.Dock = System.Windows.Forms.DockStyle.Right;
            this.PnlTitleRight.Location = new System.Drawing.Point(486, 0);
            this.PnlTitleRight.Name = "PnlTitleRight";
            this.PnlTitleRight.Size = new System.Drawing.Size(28, 35);
            this.PnlTitleRight.TabIndex = 1;
            // 
            // PicRightImage
            // 
            this.PicRightImage.Dock = System.Windows.Forms.DockStyle.Right;
            this.PicRightImage.Image = ((System.Drawing.Image)(resources.GetObject("PicRightImage.Image")));
            this.PicRightImage.Location = new System.Drawing.Point(506, 35);
            this.PicRightImage.Name = "PicRightImage";
            this.PicRightImage.Size = new System.Drawing.Size(8, 407);
            this.PicRightImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PicRightImage.TabIndex = 33;
            this.PicRightImage.TabStop = false;
            // 
            // PicLeftImage
            // 
            this.PicLeftImage.Dock = System.Windows.Forms.DockStyle.Left;
            this.PicLeftImage.Image = ((System.Drawing.Image)(resources.GetObject("PicLeftImage.Image")));
            this.PicLeftImage.Location = new System.Drawing.Point(0, 35);
            this.PicLeftImage.Name = "PicLeftImage";
            this.PicLeftImage.Size = new System.Drawing.Size(8, 407);
            this.PicLeftImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PicLeftImage.TabIndex = 34;
            this.PicLeftImage.TabStop = false;
            // 
            // PnlTitleLeft
            // 
            this.PnlTitleLeft.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("PnlTitleLeft.BackgroundImage")));
            this.PnlTitleLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.PnlTitleLeft.Dock = System.Windows.Forms.DockStyle.Left;
            this.PnlTitleLeft.Location = new System.Drawing.Point(0, 0);
            this.PnlTitleLeft.Name = "PnlTitleLeft";
            this.PnlTitleLeft.Size = new System.Drawing.Size(34, 35);
            this.PnlTitleLeft.TabIndex = 0;
            // 
            // frmStyle
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(514, 450);
            this.Controls.Add(this.PicRightImage);
            this.Controls.Add(this.PicLeftImage);
            this.Controls.Add(this.PnlTitle);
            this.Controls.Add(this.PicBottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmStyle";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Load += new System.EventHandler(this.frmStyle_Load);
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.frmStyle_MouseDown);
            this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.frmStyle_MouseMove);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.frmStyle_MouseUp);
            ((System.ComponentModel.ISupportInitialize)(this.PicBottom)).EndInit();
            this.PnlTitle.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.PicRightImage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PicLeftImage)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.PictureBox PicBottom;
        private System.Windows.Forms.Panel PnlTitle;
        private System.Windows.Forms.Panel PnlTitleRight;
        private System.Windows.Forms.PictureBox PicRightImage;
        private System.Windows.Forms.PictureBox PicLeftImage;
        private System.Windows.Forms.Label LblTitle;
        private System.Windows.Forms.Panel PnlTitleLeft;
    }
}

using System.Windows.Forms;
using DevComponents.DotNetBar.Controls;

namespace AccessUploadOfChina.View
{
    partial class FrmMain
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

        #region 组件设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要修改
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmMain));
            this.label1 = new System.Windows.Forms.Label();
            this.txtAppId = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtAppsecret = new System.Windows.Forms.TextBox();
            this.btnUpload = new System.Windows.Forms.Button();
            this.labTimeViewer = new System.Windows.Forms.Label();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.dgvXLog = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.rtxtLog = new System.Windows.Forms.RichTextBox();
            this.txtLog = new System.Windows.Forms.TextBox();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.dgvErrorData = new System.Windows.Forms.DataGridView();
            this.btnSelectDept = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.chkAutoLogin = new System.Windows.Forms.CheckBox();
            this.chkAutoUpload = new System.Windows.Forms.CheckBox();
            this.labTips = new System.Windows.Forms.Label();
            this.btnHelper = new System.Windows.Forms.Button();
            this.cmbSleep = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.dgvXUploadInfo = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.labCorpInfo = new System.Windows.Forms.Label();
            this.btnLoadProjectInfo = new System.Windows.Forms.Button();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.btnQueryCloud = new System.Windows.Forms.Button();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvXLog)).BeginInit();
            this.tabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvErrorData)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvXUploadInfo)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(0, 28);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(83, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "账号(AppId)：";
            // 
            // txtAppId
            // 
            this.txtAppId.Location = new System.Drawing.Point(82, 25);
            this.txtAppId.Name = "txtAppId";
            this.txtAppId.Size = new System.Drawing.Size(197, 21);
            this.txtAppId.TabIndex = 1;
            this.txtAppId.TextChanged += new System.EventHandler(this.txtAppId_TextChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(285, 30);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(41, 12);
            this.label2.TabIndex = 0;
            this.label2.Text = "密钥：";
            // 
            // txtAppsecret
            // 
            this.txtAppsecret.Location = new System.Drawing.Point(328, 25);
            this.txtAppsecret.Name = "txtAppsecret";
            this.txtAppsecret.Size = new System.Drawing.Size(222, 21);
            this.txtAppsecret.TabIndex = 1;
            this.txtAppsecret.TextChanged += new System.EventHandler(this.txtAppsecret_TextChanged);
            // 
            // btnUpload
            // 
            this.btnUpload.Location = new System.Drawing.Point(709, 23);
            this.btnUpload.Name = "btnUpload";
            this.btnUpload.Size = new System.Drawing.Size(75, 23);
            this.btnUpload.TabIndex = 2;
            this.btnUpload.Text = "开始";
            this.btnUpload.UseVisualStyleBackColor = true;
            this.btnUpload.Click += new System.EventHandler(this.btnUpload_Click);
            // 
            // labTimeViewer
            // 
            this.labTimeViewer.Font = new System.Drawing.Font("宋体", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labTimeViewer.Location = new System.Drawing.Point(2, 78);
            this.labTimeViewer.Name = "labTimeViewer";
            this.labTimeViewer.Size = new System.Drawing.Size(182, 23);
            this.labTimeViewer.TabIndex = 3;
            this.labTimeViewer.Text = "label3";
            this.labTimeViewer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Location = new System.Drawing.Point(1, 232);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(786, 389);
            this.tabControl1.TabIndex = 5;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.dgvXLog);
            this.tabPage1.Controls.Add(this.rtxtLog);
            this.tabPage1.Controls.Add(this.txtLog);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(778, 363);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "日志";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // dgvXLog
            // 
            this.dgvXLog.AllowUserToAddRows = false;
            this.dgvXLog.AllowUserToDeleteRows = false;
            this.dgvXLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvXLog.ColumnHeadersVisible = false;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvXLog.DefaultCellStyle = dataGridViewCellStyle1;
            this.dgvXLog.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvXLog.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
            this.dgvXLog.Location = new System.Drawing.Point(3, 3);
            this.dgvXLog.Name = "dgvXLog";
            this.dgvXLog.ReadOnly = true;
            this.dgvXLog.RowHeadersVisible = false;
            this.dgvXLog.RowTemplate.Height = 23;
            this.dgvXLog.Size = new System.Drawing.Size(772, 357);
            this.dgvXLog.TabIndex = 2;
            // 
            // rtxtLog
            // 
            this.rtxtLog.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rtxtLog.Location = new System.Drawing.Point(3, 3);
            this.rtxtLog.Name = "rtxtLog";
            this.rtxtLog.ReadOnly = true;
            this.rtxtLog.Size = new System.Drawing.Size(772, 357);
            this.rtxtLog.TabIndex = 1;
            this.rtxtLog.Text = "";
            // 
            // txtLog
            // 
            this.txtLog.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtLog.Location = new System.Drawing.Point(3, 3);
            this.txtLog.Multiline = true;
            this.txtLog.Name = "txtLog";
            this.txtLog.ReadOnly = true;
            this.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtLog.Size = new System.Drawing.Size(772, 357);
            this.txtLog.TabIndex = 0;
            this.txtLog.Visible = false;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.dgvErrorData);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(778, 363);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "待修正数据";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // dgvErrorData
            // 
            this.dgvErrorData.AllowUserToAddRows = false;
            this.dgvErrorData.AllowUserToDeleteRows = false;
            this.dgvErrorData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvErrorData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvErrorData.Location = new System.Drawing.Point(3, 3);
            this.dgvErrorData.Name = "dgvErrorData";
            this.dgvErrorData.ReadOnly = true;
            this.dgvErrorData.RowTemplate.Height = 23;
            this.dgvErrorData.Size = new System.Drawing.Size(772, 357);
            this.dgvErrorData.TabIndex = 0;
            // 
            // btnSelectDept
            // 
            this.btnSelectDept.Location = new System.Drawing.Point(637, 23);
            this.btnSelectDept.Name = "btnSelectDept";
            this.btnSelectDept.Size = new System.Drawing.Size(66, 23);
            this.btnSelectDept.TabIndex = 6;
            this.btnSelectDept.Text = "班组选择";
            this.btnSelectDept.UseVisualStyleBackColor = true;
            this.btnSelectDept.Click += new System.EventHandler(this.btnSelectDept_Click);
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(709, 623);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 7;
            this.btnClose.Text = "退出";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // chkAutoLogin
            // 
            this.chkAutoLogin.AutoSize = true;
            this.chkAutoLogin.Location = new System.Drawing.Point(708, 81);
            this.chkAutoLogin.Name = "chkAutoLogin";
            this.chkAutoLogin.Size = new System.Drawing.Size(72, 16);
            this.chkAutoLogin.TabIndex = 8;
            this.chkAutoLogin.Text = "自动登录";
            this.chkAutoLogin.UseVisualStyleBackColor = true;
            // 
            // chkAutoUpload
            // 
            this.chkAutoUpload.AutoSize = true;
            this.chkAutoUpload.Location = new System.Drawing.Point(630, 80);
            this.chkAutoUpload.Name = "chkAutoUpload";
            this.chkAutoUpload.Size = new System.Drawing.Size(72, 16);
            this.chkAutoUpload.TabIndex = 8;
            this.chkAutoUpload.Text = "自动上传";
            this.chkAutoUpload.UseVisualStyleBackColor = true;
            // 
            // labTips
            // 
            this.labTips.Font = new System.Drawing.Font("微软雅黑", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labTips.ForeColor = System.Drawing.Color.Red;
            this.labTips.Location = new System.Drawing.Point(6, 624);
            this.labTips.Name = "labTips";
            this.labTips.Size = new System.Drawing.Size(463, 23);
            this.labTips.TabIndex = 9;
            this.labTips.Text = "label3";
            this.labTips.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // btnHelper
            // 
            this.btnHelper.Location = new System.Drawing.Point(556, 623);
            this.btnHelper.Name = "btnHelper";
            this.btnHelper.Size = new System.Drawing.Size(75, 23);
            this.btnHelper.TabIndex = 10;
            this.btnHelper.Text = "帮助";
            this.btnHelper.UseVisualStyleBackColor = true;
            this.btnHelper.Click += new System.EventHandler(this.btnHelper_Click);
            // 
            // cmbSleep
            // 
            this.cmbSleep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSleep.FormattingEnabled = true;
            this.cmbSleep.Items.AddRange(new object[] {
            "1分钟",
            "5分钟",
            "10分钟",
            "20分钟",
            "30分钟"});
            this.cmbSleep.Location = new System.Drawing.Point(500, 78);
            this.cmbSleep.Name = "cmbSleep";
            this.cmbSleep.Size = new System.Drawing.Size(121, 20);
            this.cmbSleep.TabIndex = 11;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(433, 82);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(65, 12);
            this.label3.TabIndex = 12;
            this.label3.Text = "上传周期：";
            // 
            // dgvXUploadInfo
            // 
            this.dgvXUploadInfo.AllowUserToAddRows = false;
            this.dgvXUploadInfo.AllowUserToDeleteRows = false;
            this.dgvXUploadInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvXUploadInfo.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgvXUploadInfo.GridColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(215)))), ((int)(((byte)(229)))));
            this.dgvXUploadInfo.Location = new System.Drawing.Point(-1, 103);
            this.dgvXUploadInfo.Name = "dgvXUploadInfo";
            this.dgvXUploadInfo.ReadOnly = true;
            this.dgvXUploadInfo.RowTemplate.Height = 23;
            this.dgvXUploadInfo.Size = new System.Drawing.Size(785, 126);
            this.dgvXUploadInfo.TabIndex = 13;
            // 
            // labCorpInfo
            // 
            this.labCorpInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.labCorpInfo.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.labCorpInfo.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.labCorpInfo.Location = new System.Drawing.Point(-1, 51);
            this.labCorpInfo.Name = "labCorpInfo";
            this.labCorpInfo.Size = new System.Drawing.Size(788, 23);
            this.labCorpInfo.TabIndex = 15;
            this.labCorpInfo.Text = "label5";
            this.labCorpInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnLoadProjectInfo
            // 
            this.btnLoadProjectInfo.Location = new System.Drawing.Point(556, 23);
            this.btnLoadProjectInfo.Name = "btnLoadProjectInfo";
            this.btnLoadProjectInfo.Size = new System.Drawing.Size(75, 23);
            this.btnLoadProjectInfo.TabIndex = 16;
            this.btnLoadProjectInfo.Text = "加载项目";
            this.btnLoadProjectInfo.UseVisualStyleBackColor = true;
            this.btnLoadProjectInfo.Visible = false;
            this.btnLoadProjectInfo.Click += new System.EventHandler(this.btnLoadProjectInfo_Click);
            // 
            // btnQueryCloud
            // 
            this.btnQueryCloud.Enabled = false;
            this.btnQueryCloud.Location = new System.Drawing.Point(631, 623);
            this.btnQueryCloud.Name = "btnQueryCloud";
            this.btnQueryCloud.Size = new System.Drawing.Size(75, 23);
            this.btnQueryCloud.TabIndex = 17;
            this.btnQueryCloud.Text = "查询云端";
            this.btnQueryCloud.UseVisualStyleBackColor = true;
            this.btnQueryCloud.Click += new System.EventHandler(this.btnQueryCloud_Click);
            // 
            // FrmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(786, 650);
            this.Controls.Add(this.btnQueryCloud);
            this.Controls.Add(this.btnLoadProjectInfo);
            this.Controls.Add(this.labCorpInfo);
            this.Controls.Add(this.dgvXUploadInfo);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.cmbSleep);
            this.Controls.Add(this.btnHelper);
            this.Controls.Add(this.labTips);
            this.Controls.Add(this.chkAutoUpload);
            this.Controls.Add(this.chkAutoLogin);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnSelectDept);
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.labTimeViewer);
            this.Controls.Add(this.btnUpload);
            this.Controls.Add(this.txtAppsecret);
            this.Controls.Add(this.txtAppId);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FrmMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "全国建筑实名制数据交互系统";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FrmMain_FormClosing);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FrmMain_FormClosed);
            this.Load += new System.EventHandler(this.FrmMain_Load);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvXLog)).EndInit();
            this.tabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvErrorData)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvXUploadInfo)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtAppId;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtAppsecret;
        private System.Windows.Forms.Button btnUpload;
        private System.Windows.Forms.Label labTimeViewer;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.Button btnSelectDept;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.CheckBox chkAutoLogin;
        private System.Windows.Forms.CheckBox chkAutoUpload;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.DataGridView dgvErrorData;
        private System.Windows.Forms.Label labTips;
        private System.Windows.Forms.Button btnHelper;
        private System.Windows.Forms.ComboBox cmbSleep;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtLog;
        private DataGridViewX dgvXUploadInfo;
        private System.Windows.Forms.RichTextBox rtxtLog;
        private DataGridViewX dgvXLog;
        private System.Windows.Forms.Label labCorpInfo;
        private System.Windows.Forms.Button btnLoadProjectInfo;
        private System.Windows.Forms.ToolTip toolTip;
        private System.Windows.Forms.Button btnQueryCloud;
    }
}

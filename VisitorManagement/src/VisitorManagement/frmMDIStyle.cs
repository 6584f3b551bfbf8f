/*
 * Base class for borderless child windows. It docks an Office2007-style toolbar across the top,
 * where subclasses place their buttons, and UpdateTexts translates the window caption.
 */
using System;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 主窗口中的子窗口基类：无边框，顶部是放置功能按钮的工具栏 bar
    /// </summary>
    public class frmMDIStyle : BaseForm
    {
        protected DevComponents.DotNetBar.Bar bar;

        public frmMDIStyle()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 更新界面语言文字
        /// </summary>
        public override void UpdateTexts()
        {
            this.Text = I18N.GetString(this.Text);
        }

        private void InitializeComponent()
        {
            this.bar = new DevComponents.DotNetBar.Bar();
            ((System.ComponentModel.ISupportInitialize)(this.bar)).BeginInit();
            this.SuspendLayout();
            // 
            // bar
            // 
            this.bar.AntiAlias = true;
            this.bar.Dock = System.Windows.Forms.DockStyle.Top;
            this.bar.DockSide = DevComponents.DotNetBar.eDockSide.Top;
            this.bar.Font = new System.Drawing.Font("宋体", 9F);
            this.bar.Location = new System.Drawing.Point(0, 0);
            this.bar.Name = "bar";
            this.bar.Size = new System.Drawing.Size(1008, 41);
            this.bar.Stretch = true;
            this.bar.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.bar.TabIndex = 0;
            this.bar.TabStop = false;
            // 
            // frmMDIStyle
            // 
            this.ClientSize = new System.Drawing.Size(1008, 692);
            this.Controls.Add(this.bar);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmMDIStyle";
            ((System.ComponentModel.ISupportInitialize)(this.bar)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}

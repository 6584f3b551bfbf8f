/*
 * The main shell window of the visitor management program: on load it stretches to the primary
 * screen, fills in the operator greeting, visitor count, date and title, and hosts a frmMainUI
 * child that fills the MDI client area. Menu handlers open feature forms as MDI children, bringing
 * forward one that is already open through ShowFrom, or show modal dialogs, and several check a
 * permission field of the current user first. The fmUI field is shared state: frmMain_Load creates
 * it, and the check-in, destroy-card and lost-card handlers reach it, so they depend on Load
 * having run. Closing passes through OnClosing, which asks for confirmation while cards are
 * uploading, and then FormClosed logs the operator out, tries a database backup and ends the
 * process.
 */
using FCARD.Common;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using VisitorManagement.TOOL;
using VisitorManagement.BLL;
using DevComponents.Editors;
using DevComponents.DotNetBar.Controls;
using DevComponents.DotNetBar.Rendering;
using DevComponents.DotNetBar.Customization;
namespace VisitorManagement
{
    public partial class frmMain : BaseForm
    {
        /// <summary>
        /// The dashboard child form built in GetfrmMainUI; it stays null until frmMain_Load runs,
        /// so GetUI and the handlers that call into it depend on Load having happened.
        /// </summary>
        private frmMainUI fmUI;
        /// <summary>
        /// Business object shared by Load (upload state), the close path (upload check and
        /// automatic backup) and the change-operator menu.
        /// </summary>
        BeginBLL bll = new BeginBLL();
        public frmMain()
        {
            InitializeComponent();
            // Captured by the Load delegate below, so the tooltip object lives as long as that
            // handler.
            ToolTip toolTip = new ToolTip();
            // InitializeComponent has already attached frmMain_Load, and Load handlers run in
            // subscription order, so this runs after SetLabTitle has set the caption from
            // Setting.xml and the tooltip shows the final title.
            this.Load += new EventHandler(delegate(object sender, EventArgs e)
            {
                toolTip.SetToolTip(this.LblCaption, this.LblCaption.Text);
            }
                );
            // Runs after InitializeComponent so the designer texts exist to be used as translation
            // keys.
            UpdateTexts();
        }

        /// <summary>
        /// Each control's current text is the lookup key for I18N.GetString, so the designer's text
        /// is the key on the first call, and a later call looks up whatever text the control then
        /// holds.
        /// </summary>
        public override void UpdateTexts()
        {
            //下拉式菜单
            buttonItem11.Text = I18N.GetString(buttonItem11.Text);
            buttonItem12.Text = I18N.GetString(buttonItem12.Text);
            btnSystemSetting.Text = I18N.GetString(btnSystemSetting.Text);
            btnViewLog.Text = I18N.GetString(btnViewLog.Text);
            btnChangeOperator.Text = I18N.GetString(btnChangeOperator.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            buttonItem7.Text = I18N.GetString(buttonItem7.Text);
            btnManageOperator.Text = I18N.GetString(btnManageOperator.Text);
            buttonItem19.Text = I18N.GetString(buttonItem19.Text);
            btnVisitorManager.Text = I18N.GetString(btnVisitorManager.Text);
            btnStatement.Text = I18N.GetString(btnStatement.Text);
            btnStatistices.Text = I18N.GetString(btnStatistices.Text);
            btnBackups.Text = I18N.GetString(btnBackups.Text);
            btnRestore.Text = I18N.GetString(btnRestore.Text);
            btnPermission.Text = I18N.GetString(btnPermission.Text);
            btnBlacklist.Text = I18N.GetString(btnBlacklist.Text);
            btnCheckIn.Text = I18N.GetString(btnCheckIn.Text);
            btnDestroyCard.Text = I18N.GetString(btnDestroyCard.Text);
            btnLostCard.Text = I18N.GetString(btnLostCard.Text);

            //Panel 
            PnlTop.Text = I18N.GetString(PnlTop.Text);
            panel1.Text = I18N.GetString(panel1.Text);
            BrMenu.Text = I18N.GetString(BrMenu.Text);
            panel2.Text = I18N.GetString(panel2.Text);
            // The translated greeting template still holds %Name here; frmMain_Load later replaces
            // this text with its own template, with the user ID filled in.
            LblUserInfo.Text = I18N.GetString(LblUserInfo.Text);
            LblCaption.Text = I18N.GetString(LblCaption.Text);
            label3.Text = I18N.GetString(label3.Text);
            label2.Text = I18N.GetString(label2.Text);
            // setTimeLbl overwrites this label on Load with the real date, so this translation
            // only shows until then.
            LblDate.Text = I18N.GetString(LblDate.Text);

            //Button
            btnExit1.Text = I18N.GetString(btnExit1.Text);
            btnHelpList.Text = I18N.GetString(btnHelpList.Text);
            btnHelp.Text = I18N.GetString(btnHelp.Text);
            btnAbout.Text = I18N.GetString(btnAbout.Text);
            labelItem5.Text = I18N.GetString(labelItem5.Text);
            labelItem1.Text = I18N.GetString(labelItem1.Text);
            labelItem2.Text = I18N.GetString(labelItem2.Text);
            labelItem3.Text = I18N.GetString(labelItem3.Text);
            labelItem4.Text = I18N.GetString(labelItem4.Text);

            //LabelItem
            LblVisitorCount.Text = I18N.GetString(LblVisitorCount.Text);
        }

        /// <summary>
        /// Returns null if called before the form has loaded.
        /// </summary>
        public frmMainUI GetUI()
        {
            return fmUI;
        }

        /// <summary>
        /// 设置未离开访客数量
        /// </summary>
        /// <param name="iCount"></param>
        public void SetVisitorCount(int iCount)
        {
            // Zero uses one whole translated string; any other value, negative included,
            // translates only the prefix and appends the number, so 3 gives the translated prefix
            // followed by "3".
            if (iCount == 0)
            {
                LblVisitorCount.Text = I18N.GetString("未离开访客数量：0");
            } 
             else
            {
                LblVisitorCount.Text = I18N.GetString("未离开访客数量：")+iCount.ToString();
            }
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            //初始化OEM列表
            if (!DataPool.CreateOemList())
            {
                // A failure only warns; Load goes on with the rest of the setup.
                MessageBox.Show(I18N.GetString("初始化OEM映射列表失败！"),I18N.GetString("提示"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            // Bounds is the whole screen, so the borderless form also covers the area the taskbar
            // uses; MinimumSize still keeps it at 1024x768 or more.
            int height = Screen.PrimaryScreen.Bounds.Height;
            int width = Screen.PrimaryScreen.Bounds.Width;
            this.Location = new Point(0, 0);
                this.Size = new Size(width, height);
                
            // Registers the "ToolColorName1" color table that btnHelpList and btnExit1 name in
            // CustomColorName, so it must run before those buttons are painted.
            CreateToolButtonColor();
            // Builds the greeting from a fresh template instead of the label text and inserts the
            // trimmed user ID, so an ID of " admin " shows as "admin".
            string str = "    " + I18N.GetString("管理员:%Name 您好！欢迎登陆使用！");
            str = str.Replace("%Name", CurrentUser.CurUser.UserID.Trim());
            this.LblUserInfo.Text = str;
            // Starts the count label at zero; any later value has to come through SetVisitorCount.
            this.SetVisitorCount(0);
            setTimeLbl();

            // Creates and shows the dashboard child; after this call fmUI is set and the
            // delegating menu handlers can use it.
            GetfrmMainUI();
            //检测是否正在上传
            bll.UploadCardState();
            //设置主标题
            SetLabTitle();
        }

        /// <summary>
        /// 设置lbltime lable的显示
        /// </summary>
        public void setTimeLbl()
        {
            // The translated template goes through DateTime.ToString as a custom format, so yyyy,
            // MM and dd become today's date and the other characters stay as written.
            string msg = System.DateTime.Now.ToString(I18N.GetString("今天是 yyyy年MM月dd日 "));
               string sWeek;
                // Weekday names come from this switch rather than the culture, so they go through
                // the translation table; Saturday is taken by the default branch.
                switch (System.DateTime.Now.DayOfWeek)
                {
                    case DayOfWeek.Sunday:
                        sWeek = I18N.GetString("星期日");
                        break;
                    case DayOfWeek.Monday:
                        sWeek = I18N.GetString("星期一");
                        break;
                    case DayOfWeek.Tuesday:
                        sWeek = I18N.GetString("星期二");
                        break;
                    case DayOfWeek.Wednesday:
                        sWeek = I18N.GetString("星期三");
                        break;
                    case DayOfWeek.Thursday:
                        sWeek = I18N.GetString("星期四");
                        break;
                    case DayOfWeek.Friday:
                        sWeek = I18N.GetString("星期五");
                        break;
                    default:
                        sWeek = I18N.GetString("星期六");
                        break;
                }
                msg = string.Format(msg, sWeek);
                // Assigns only when the text differs, so a repeat call on the same day leaves the
                // label untouched.
                if (msg != this.LblDate.Text)
                    this.LblDate.Text = msg;
}

        public void SetLabTitle()
        {
            // Environment.CurrentDirectory is the process working directory, so Setting.xml is
            // looked up there and not necessarily next to the executable.
            MyXML xml = new MyXML(Path.Combine(Environment.CurrentDirectory, "Setting.xml"));
            // A missing Title element yields the empty default, which is then passed through
            // translation.
            LblCaption.Text = I18N.GetString(xml.GetElementValue("Title", ""));
        }

        private void GetfrmMainUI()
        {
            // Setting MdiParent, Dock Fill and no border makes this child the main content area of
            // the shell.
            fmUI = new frmMainUI();
            //这里就是关键的要点了
            fmUI.MdiParent = this;
            // ChangeOperator later reads MdiChildren[0] as frmMainUI, so that cast relies on this
            // form sitting at that position.
            fmUI.Dock = System.Windows.Forms.DockStyle.Fill;
            fmUI.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            fmUI.Show();
        }

        private void frmMain_FormClosed(object sender, FormClosedEventArgs e)
        { //将它隐藏的目的是防止界面卡住
            // Hiding comes before logging and the backup, which may take a while and may show a
            // message box.
            this.Hide();
            //记录操作员退出
            SystemLogBLL systemlog = new SystemLogBLL();
            // Records the operator's logout before the backup is attempted.
            systemlog.LogOut();
            //自动备份数据库
            try
            {
                bll.BackupSqlDataBase();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                // After this message the automatic backup setting is turned off, so the failure
                // does not repeat on every exit.
                MessageBox.Show(I18N.GetString("自动备份失败！\r\n错误信息：") + ex.Message, I18N.GetString("备份失败"));
                //取消自动备份
                bll.NoAutoBackup();
            }
            // Ends the whole process with exit code 0, including any other forms still open.
            Environment.Exit(0);
        }

        #region 菜单点击事件
        /// <summary>
        /// 系统基础设置窗体
        /// </summary>
        private void btnSystemSetting_Click(object sender, EventArgs e)
        {
            // Only the value Permission.None blocks; every other SettingPms value opens the
            // settings dialog.
            if (CurrentUser.CurUser.SettingPms == (int)Permission.None)
            {
                MessageBox.Show(I18N.GetString("当前账户权限不足，无法查看系统设置。"));
                return;
            }
            frmSetting dlg = new frmSetting(this);
            dlg.ShowDialog();
        }

        /// <summary>
        /// 管理操作员
        /// </summary>
        private void btnManageOperator_Click(object sender, EventArgs e)
        {
            ShowOperator();
        }
        /// <summary>
        /// 打开管理操作员
        /// </summary>
        public void ShowOperator()
        {
            // The open-form check comes before the permission check, so an operator form that is
            // already open is brought forward without checking OperatorPms again.
            if (ShowFrom("frmOperator"))
                return;
            if (CurrentUser.CurUser.OperatorPms == (int)Permission.None)
            {
                MessageBox.Show(I18N.GetString("当前账户没有权限查看和修改操作员"), I18N.GetString("提示"));
                return;
            }
            frmOperator dlg = new frmOperator();
            dlg.MdiParent = this;
            dlg.Dock = DockStyle.Fill;
            dlg.Show();
        }
        /// <summary>
        /// 切换操作员
        /// </summary>
        private void btnChangeOperator_Click(object sender, EventArgs e)
        {
            // Both branches open frmClose with this form; the only difference is the confirmation
            // while cards are uploading, and answering No does nothing.
            if (bll.CardUploading())
            {
                if (MessageBox.Show(I18N.GetString("退出软件会导致正在上传的卡权限终止，确定退出软件？"), I18N.GetString("提示"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    frmClose dlg = new frmClose(this);
                    dlg.ShowDialog();
                }
            }
            else
            {
                frmClose dlg = new frmClose(this);
                dlg.ShowDialog();
            }
        }
        /// <summary>
        /// 切换操作员
        /// </summary>
        public void ChangeOperator()
        {
            //记录操作员退出
            SystemLogBLL systemlog = new SystemLogBLL();
            // Logs the current operator out before the login form appears for the next one.
            systemlog.LogOut();

            // Stops the dashboard's video player and waits for it to finish before the shell is
            // hidden.
            frmMainUI fmUI = (frmMainUI)this.MdiChildren[0];
            fmUI.videoSourcePlayer1.SignalToStop();
            fmUI.videoSourcePlayer1.WaitForStop();

            // The shell is only hidden, not closed, so FormClosed with its backup and
            // Environment.Exit does not run on a change of operator.
            this.Hide();
            frmLogin dlg = new frmLogin();
            dlg.Show();
        }
        /// <summary>
        /// 查看系统日志
        /// </summary>
        private void btnViewLog_Click(object sender, EventArgs e)
        {
            ShowViewLog();
        }
        private void ShowViewLog()
        {
            if (ShowFrom("frmSystemLog"))
                return;
            frmSystemLog fm = new frmSystemLog();
            fm.MdiParent = this;
            fm.Dock = DockStyle.Fill;
            // Unlike the other child forms opened here, this one also has its border removed.
            fm.FormBorderStyle = FormBorderStyle.None;
            fm.Show();
        }

        /// <summary>
        /// 退出系统按钮
        /// </summary>
        private void btnExit_Click(object sender, EventArgs e)
        {
            // Close runs OnClosing and then frmMain_FormClosed; the menu's btnExit and the
            // header's btnExit1 both use this handler.
            this.Close();
        }

        /// <summary>
        /// 访客查询按钮
        /// </summary>
        private void btnQueryForVisitor_Click(object sender, EventArgs e)
        {
            showVisitor();
        }
        /// <summary>
        /// 查询访客
        /// </summary>
        public void showVisitor()
        {
            if (ShowFrom("frmVisitor"))
                return;
            frmVisitor dlg = new frmVisitor();
            dlg.MdiParent = this;
            dlg.Dock = DockStyle.Fill;
            dlg.Show();
        }
        /// <summary>
        /// 遍历所有窗体
        /// </summary>
        /// <param name="sName"></param>
        /// <returns></returns>
        private bool ShowFrom(string sName)
        {
            // Compares each child's Name with Equals, which is case-sensitive, so a form's Name
            // must match the literal exactly; the first match is activated and returns true, and
            // false means none is open.
            foreach (Form c in this.MdiChildren)
            {
                if (c.Name.Equals(sName))
                {
                    c.Select();
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 报表打印按钮
        /// </summary>
        private void btnStatement_Click(object sender, EventArgs e)
        {
            ShowStatement();
        }
        public void ShowStatement()
        {
            if (ShowFrom("frmStatement"))
                return;
            frmStatement dlg = new frmStatement();
            dlg.MdiParent = this;
            dlg.Dock = DockStyle.Fill;
            dlg.Show();
        }
        /// <summary>
        /// 统计信息功能
        /// </summary>
        private void btnStatistices_Click(object sender, EventArgs e)
        {
            // No ShowFrom check here, so every click opens another statistics form.
            frmStatistics dlg = new frmStatistics();
            dlg.MdiParent = this;
            dlg.Dock = DockStyle.Fill;
            dlg.Show();
        }
        /// <summary>
        /// 权限管理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnPermission_Click_1(object sender, EventArgs e)
        {
            ShowPermission();
        }
        public void ShowPermission()
        {
            if (ShowFrom("frmPermission"))
                return;
            // TeamPms equal to Permission.None blocks access; the open-form check above comes
            // first.
            if (CurrentUser.CurUser.TeamPms == (int)Permission.None)
            {
                MessageBox.Show(I18N.GetString("当前账户权限不足，不法查看权限分组设置。"));
                return;
            }
            frmPermission dlg = new frmPermission();
            dlg.MdiParent = this;
            dlg.Dock = DockStyle.Fill;
            dlg.Show();
        }
        /// <summary>
        /// 通缉犯查询
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnBlacklist_Click_1(object sender, EventArgs e)
        {
            ShowBlacklist();
        }

        public void ShowBlacklist()
        {
            if (ShowFrom("frmBlacklist"))
                return;
            frmBlacklist dlg = new frmBlacklist();
            dlg.MdiParent = this;
            dlg.Dock = DockStyle.Fill;
            dlg.Show();
        }
        /// <summary>
        /// 登记客户
        /// </summary>
        private void btnCheckIn_Click_2(object sender, EventArgs e)
        {
            // Passes null for sender and event args, so the dashboard handler must not rely on
            // them; fmUI must already exist.
            fmUI.btnCheckIn_Click(null, null);
        }


        private void btnDestroyCard_Click(object sender, EventArgs e)
        {
            // Same delegation as check-in, with null arguments and a dependency on fmUI.
            fmUI.btnDestroyCard_Click(null,null);
        }

        private void btnLostCard_Click(object sender, EventArgs e)
        {
            ShowLostCard();
        }
        public void ShowLostCard()
        {
            if (ShowFrom("frmLostCard"))
                return;
            // The lost-card form receives the shared dashboard instance.
            frmLostCard frmLost = new frmLostCard(fmUI);
            frmLost.MdiParent = this;
            frmLost.Dock = DockStyle.Fill;
            frmLost.Show();
        }

        private void btnBackups_Click(object sender, EventArgs e)
        {
            
            frmBackup bak = new frmBackup();
            bak.ShowDialog();
        }

        private void btnRestore_Click(object sender, EventArgs e)
        {
            // ShowDialog blocks, so the flag stays false for the whole restore dialog and is set
            // back after it closes.
            VisitorHelper.SqlCanRun = false;
            frmRestore frmRestore = new frmRestore();
            frmRestore.ShowDialog();
            VisitorHelper.SqlCanRun = true;
        }
        #endregion

        private void btnAbout_Click(object sender, EventArgs e)
        {
            frmAbout frmAbout = new frmAbout();
            frmAbout.ShowDialog();
        }

        /// <summary>
        /// Passes the same CancelEventArgs to frmClose, so whether the close goes ahead depends on
        /// e.Cancel after that dialog returns.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            if (bll.CardUploading())
            {
                if (MessageBox.Show(I18N.GetString("退出软件会导致正在上传的卡权限终止，确定退出软件？"), I18N.GetString("提示"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    frmClose dlg = new frmClose(e);
                    dlg.ShowDialog();
                }
                else
                {
                    // Declining while an upload runs cancels the close, so FormClosed never runs.
                    e.Cancel = true;
                }
            }
            else
            {
                frmClose dlg = new frmClose(e);
                dlg.ShowDialog();
            }
        }

        private void panel1_Resize(object sender, EventArgs e)
        {
            // Centers the caption horizontally; a panel 1088 wide with a 638-wide caption gives
            // Left = (1088 - 638) / 2 = 225.
            LblCaption.Left = (panel1.Width - LblCaption.Width) / 2;
        }

        private void CreateToolButtonColor()
        {
            // Builds a named button color table: transparent fill with white text at rest, one
            // border and fill set shared by hover and expanded with different text colors, and its
            // own fill when pressed.
            Office2007ButtonItemColorTable btnColors = new Office2007ButtonItemColorTable();
            btnColors.Name = "ToolColorName1";
            btnColors.Default = new Office2007ButtonItemStateColorTable();
            btnColors.Default.TopBackground.Start = Color.Transparent; ;
            btnColors.Default.TopBackground.End = Color.Transparent; ;
            btnColors.Default.BottomBackground.Start = Color.Transparent; ;
            btnColors.Default.BottomBackground.End = Color.Transparent;
            btnColors.Default.Text = Color.White;
            btnColors.MouseOver = new Office2007ButtonItemStateColorTable();
            btnColors.MouseOver.OuterBorder.Start = Color.FromArgb(130, 199, 228);
            btnColors.MouseOver.OuterBorder.End = Color.FromArgb(130, 199, 228);
            btnColors.MouseOver.TopBackground.Start = Color.FromArgb(227, 243, 253);
            btnColors.MouseOver.TopBackground.End = Color.FromArgb(227, 243, 253);
            btnColors.MouseOver.BottomBackground.Start = Color.FromArgb(227, 243, 253);
            btnColors.MouseOver.BottomBackground.End = Color.FromArgb(227, 243, 253);
            btnColors.MouseOver.Text = Color.Blue;
            btnColors.Pressed = new Office2007ButtonItemStateColorTable();
            btnColors.Pressed.OuterBorder.Start = Color.FromArgb(130, 199, 228);
            btnColors.Pressed.OuterBorder.End = Color.FromArgb(130, 199, 228);
            btnColors.Pressed.TopBackground.Start = Color.FromArgb(255, 216, 77);
            btnColors.Pressed.TopBackground.End = Color.FromArgb(255, 216, 77);
            btnColors.Pressed.BottomBackground.Start = Color.FromArgb(255, 216, 77);
            btnColors.Pressed.BottomBackground.End = Color.FromArgb(255, 216, 77);
            btnColors.Pressed.Text = Color.White;
            btnColors.Expanded = new Office2007ButtonItemStateColorTable();
            btnColors.Expanded.OuterBorder.Start = Color.FromArgb(130, 199, 228);
            btnColors.Expanded.OuterBorder.End = Color.FromArgb(130, 199, 228);
            btnColors.Expanded.TopBackground.Start = Color.FromArgb(227, 243, 253);
            btnColors.Expanded.TopBackground.End = Color.FromArgb(227, 243, 253);
            btnColors.Expanded.BottomBackground.Start = Color.FromArgb(227, 243, 253);
            btnColors.Expanded.BottomBackground.End = Color.FromArgb(227, 243, 253);
            btnColors.Expanded.Text = Color.Black;

            // The table is registered only when the global renderer is an Office2007Renderer; with
            // any other renderer the custom color name stays unregistered.
            if (GlobalManager.Renderer is Office2007Renderer)
            {
                Office2007Renderer renderer = GlobalManager.Renderer as Office2007Renderer;
                try
                {
                    // Any exception from Add is caught and discarded, so a failed registration
                    // does not stop frmMain_Load.
                    renderer.ColorTable.ButtonItemColors.Add(btnColors);
                }
                catch (Exception e)
                {
                    e.ToString();
                }
            }
        }
    }
}

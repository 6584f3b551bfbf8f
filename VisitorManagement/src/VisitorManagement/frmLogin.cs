/*
 * Drives the login window. Loading it translates the captions and starts a background thread that
 * applies the connection settings, checks the database, and then, through Invoke on the UI thread,
 * fills the user list, restores any remembered password and enables the buttons. Setting.xml in
 * the current directory is loaded into the shared xml field after a successful connection and
 * rewritten by the remember-password and failed-login paths. A successful login stores the current
 * user, hides this form and shows the main window owned by it.
 */
using System;
using System.Data;
using System.IO;
using System.Threading;
using System.Xml.Linq;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using VisitorManagement.TOOL;
using DevComponents.DotNetBar;

namespace VisitorManagement
{
    public partial class frmLogin : BaseForm
    {
        public frmLogin()
        {
            InitializeComponent();
        }

        #region update
        /// <summary>
        /// Translates each caption through I18N, using the control's current text as the lookup
        /// key.
        /// </summary>
        public override void UpdateTexts()
        {
            SetControlCopyTextToName(this);
            label1.Text = I18N.GetString(label1.Text);
            PicImage.Text = I18N.GetString(PicImage.Text);
            labTip.Text = I18N.GetString(labTip.Text);
            cmbUserID.Text = I18N.GetString(cmbUserID.Text);
            panelControlKeyBoard.Text = I18N.GetString(panelControlKeyBoard.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            btnLogin.Text = I18N.GetString(btnLogin.Text);
            chbRePsw.Text = I18N.GetString(chbRePsw.Text);
            btnKeyBoard.Text = I18N.GetString(btnKeyBoard.Text);
            btnFindPsw.Text = I18N.GetString(btnFindPsw.Text);
            txtPsw.Text = I18N.GetString(txtPsw.Text);
            labelX2.Text = I18N.GetString(labelX2.Text);
            // The designer text of this label starts with a space, so it is trimmed before the
            // lookup.
            labelX1.Text = I18N.GetString(labelX1.Text.Trim());
            btnSQLSetting.Text = I18N.GetString(btnSQLSetting.Text);
        }
        #endregion

        #region 拖动窗口

        /// <summary>
        /// The drag state is set on mouse down, read on mouse move and cleared on mouse up, so the
        /// borderless window can be moved by dragging anywhere on it.
        /// </summary>
        private bool bFormDragging = false;
        private System.Drawing.Point oPointClicked;
        private void frmLogin_MouseDown(object sender, MouseEventArgs e)
        {
            bFormDragging = true;
            oPointClicked = new System.Drawing.Point(e.X, e.Y);
        }

        private void frmLogin_MouseUp(object sender, MouseEventArgs e)
        {
            bFormDragging = false;
        }

        private void frmLogin_MouseMove(object sender, MouseEventArgs e)
        {
            if (bFormDragging)
            {
                System.Drawing.Point oScreenPos;
                oScreenPos = PointToScreen(new System.Drawing.Point(e.X, e.Y));
                // Takes away the offset of the click point, plus the caption and border heights.
                // For example, with a click at client (100, 50) and the cursor at screen (600,
                // 400), the window moves to X 500 and Y 350 less those two heights.
                oScreenPos.Offset(oPointClicked.X * -1, (oPointClicked.Y + SystemInformation.CaptionHeight + SystemInformation.BorderSize.Height) * -1);
                Location = oScreenPos;
            }
        }

        private void frmLogin_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Ends the message loop of this thread. Closing the login form, even while it is
            // hidden behind the main window, ends the thread's UI.
            Application.ExitThread();
        }
        #endregion

        /// <summary>
        /// Filled only by LoadSetting. The login button is enabled only after LoadSetting has run,
        /// so the click handlers can rely on it.
        /// </summary>
        XDocument xml;
        /// <summary>
        /// When the box is checked, it stores the user ID and password, each encrypted with
        /// SQLSettingDAL.EncryptSettingPar, and sets the flag to "true". Otherwise it only sets the
        /// flag to "fault" and leaves the stored values in place. Either way the whole document is
        /// saved back to Setting.xml.
        /// </summary>
        private void RemenberPsw()
        {
            //记忆密码
            string settingPath = Environment.CurrentDirectory;
            settingPath = Path.Combine(settingPath, "Setting.xml");
            if (chbRePsw.Checked == true)
            {
                XElement root = xml.Root;
                XElement setting = root.Element("RemenberPassword");
                XElement uid = root.Element("UserID");
                XElement psw = root.Element("Password");
                setting.SetValue("true");
                string useId = cmbUserID.Text;
                string passwd = txtPsw.Text;
                useId = SQLSettingDAL.EncryptSettingPar(useId);
                passwd = SQLSettingDAL.EncryptSettingPar(passwd);
                uid.SetValue(useId);
                psw.SetValue(passwd);
            }
            else
            {
                xml.Root.Element("RemenberPassword").SetValue("fault");
            }
            xml.Save(settingPath);
        }

        #region 登录界面加载程序
        public void frmLogin_Load(object sender, EventArgs e)
        {
            try
            {
                // A translation error is shown to the user but does not stop the connection
                // attempt.
                this.UpdateTexts();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

            ConnectDB();
        }

        #endregion

        #region 连接数据库
        //用于创建数据库文件，并创建连接
        private BeginBLL bbll = new BeginBLL();
        private SystemLogBLL logBLL = new SystemLogBLL();
        /// <summary>
        /// Puts the form in a waiting state, with every action button disabled except Exit, and
        /// then hands the slow work to a background thread so the window stays responsive. It is
        /// called again whenever new server settings are saved.
        /// </summary>
        public void ConnectDB()
        {
            //启动线程用于连接数据库
            labTip.BackColor = System.Drawing.Color.Transparent;
            VisitorHelper.SqlCanRun = true;
            PicImage.Image = Imgs.Images[0];
            btnFindPsw.Enabled = false;
            btnKeyBoard.Enabled = false;
            btnLogin.Enabled = false;
            btnSQLSetting.Enabled = false;
            Thread thread = new Thread(new ThreadStart(LoadSettingBeginning));
            // As a background thread it does not keep the process alive if the UI exits.
            thread.IsBackground = true;
            thread.Start();
        }

        /// <summary>
        /// Runs off the UI thread, so every control update goes through Invoke. Only an existing
        /// database, or an unlisted result, goes on to load users, load settings and report
        /// success, in that order. The two failing results report failure and return early.
        /// </summary>
        private void LoadSettingBeginning()
        {
            SQLSettingBLL ssbll = new SQLSettingBLL();
            try
            {
                // A failure here is only reported. The database check below still runs.
                ssbll.SettingSQLConeciton();
            }
            catch (Exception e)
            {
                Console.WriteLine(e.Message);
                MessageBox.Show(I18N.GetString("配置文件出错！"), I18N.GetString("提示"));
            }

            try
            {
                this.Invoke(new ThreadStart(ConnectionBegin));
                // Invoke rethrows on this thread any exception raised by the invoked methods, so
                // the catch blocks below also cover errors in LoadUserID and LoadSetting.
                switch (bbll.CheckExist())
                {
                    case DataBaseEnum.ExistVisitor: break;
                    case DataBaseEnum.NotExist3500:
                        MessageBox.Show(I18N.GetString("未检测到数据库，请检查【服务器连接设置】是否正确。"));
                        this.Invoke(new ThreadStart(ConnectionFailure));
                        return;
                    case DataBaseEnum.CreateDatabaseFailure:
                        MessageBox.Show(I18N.GetString("创建数据库失败"));
                        this.Invoke(new ThreadStart(ConnectionFailure));
                        return;
                    default:
                        break;
                }
                this.Invoke(new ThreadStart(LoadUserID));
                this.Invoke(new ThreadStart(LoadSetting));
                this.Invoke(new ThreadStart(ConnectionSuccess));
            }
            catch (System.Data.OleDb.OleDbException exo)
            {
                // Sorts the connection errors by matching their message text against translated
                // strings. Any other OleDb error falls to the generic message.
                if (exo.Message == I18N.GetString("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server 不存在或拒绝访问。"))
                {
                    MessageBox.Show(I18N.GetString("数据库连接失败，请检查数据库连接地址或者服务是否开启。"), I18N.GetString("连接失败"));
                    this.Invoke(new ThreadStart(ConnectionFailure));
                }
                else if (exo.Message.IndexOf(I18N.GetString("登录失败")) >= 0)
                {
                    MessageBox.Show(I18N.GetString("登录数据库失败，请检查用户名和密码。") + "\n " + exo.Message, I18N.GetString("登录失败"));
                    this.Invoke(new ThreadStart(ConnectionFailure));
                }
                else
                {
                    Console.WriteLine(exo.Message);
                    this.Invoke(new ThreadStart(ConnectionFailure));
                    MessageBox.Show(I18N.GetString("连接数据库失败。请检查数据库设置。\r\n错误信息：") + exo.Message, I18N.GetString("提示"));
                }
            }
            catch (FileNotFoundException)
            {
                MessageBox.Show(I18N.GetString("缺少设置文件！"), I18N.GetString("提示"));
                Environment.Exit(0);        //报错后退出系统
            }
            catch (Exception e)
            {
                Console.WriteLine(e.Message);
                MessageBox.Show(I18N.GetString("设置文件错误！"), I18N.GetString("提示"));
                Environment.Exit(0);        //报错后退出系统
            }
        }

        //连接开始，连接成功和连接失败
        private void ConnectionBegin()
        {
            labTip.Text = I18N.GetString("正在连接......");
            PicImage.Image = Imgs.Images[0];
        }

        /// <summary>
        /// Only the settings button is enabled again, so the user can correct the connection and
        /// retry.
        /// </summary>
        private void ConnectionFailure()
        {
            labTip.Text = I18N.GetString("连接失败");
            PicImage.Image = Imgs.Images[1];
            btnSQLSetting.Enabled = true;
        }

        /// <summary>
        /// This is the only place that turns the login button on, and pressing Enter in the fields
        /// depends on that too.
        /// </summary>
        private void ConnectionSuccess()
        {
            labTip.Text = I18N.GetString("连接成功");
            PicImage.Image = Imgs.Images[0];
            btnFindPsw.Enabled = true;
            btnKeyBoard.Enabled = true;
            btnLogin.Enabled = true;
            btnSQLSetting.Enabled = true;
        }

        private BLL.UserBLL bll = new BLL.UserBLL();
        //将UserID 加载到comboBox列表框中
        private void LoadUserID()
        {
            string[] userID = bll.GetUserID();
            cmbUserID.Items.Clear();
            foreach (string p in userID)
            {
                cmbUserID.Items.Add(p);
            }
            cmbUserID.SelectedIndex = 0;
        }

        //将数据库信息加载到窗口上
        private void LoadSetting()
        {
            string settingPath = Environment.CurrentDirectory;
            settingPath = Path.Combine(settingPath, "Setting.xml");
            xml = XDocument.Load(settingPath);
            XElement root = xml.Root;
            XElement setting = root.Element("RemenberPassword");
            XElement uid = root.Element("UserID");
            XElement psw = root.Element("Password");
            string flag = setting.Value;
            switch (flag)
            {
                case "fault":
                    chbRePsw.Checked = false;
                    return;
                case "true": break;
                default: return;
            }
            //需要记住密码
            chbRePsw.Checked = false;
            string userUID = uid.Value;
            string userPSW = psw.Value;
            userUID = SQLSettingDAL.DecryptSettingPar(userUID);
            userPSW = SQLSettingDAL.DecryptSettingPar(userPSW);
            // The loop has no break, so the last matching entry wins. If nothing matches, the
            // first user chosen by LoadUserID stays selected.
            for (int i = 0; i < cmbUserID.Items.Count; i++)
            {
                if (cmbUserID.Items[i].ToString().Trim() == userUID)
                {
                    cmbUserID.SelectedIndex = i;
                }
            }
            txtPsw.Text = userPSW;
            chbRePsw.Checked = true;
        }
        #endregion

        #region 按键触发事件
        //数据库设置按键函数
        private void btnSQLSetting_Click(object sender, EventArgs e)
        {
            //打开窗体
            frmSQLSetting frmSetting = new frmSQLSetting(this);
            frmSetting.ShowDialog();
            // It reconnects only when the settings dialog reports that it saved.
            if (frmSetting.IsSave() == true)
            {
                ConnectDB();
            }
        }

        //退出按键事件
        private void btnExit_Click(object sender, EventArgs e)
        {
            Close();
        }

        //密码找回事件
        private void btnFindPsw_Click(object sender, EventArgs e)
        {
            frmFindPassword FP = new frmFindPassword();
            FP.ShowDialog();
        }

        //显示触屏键盘按钮事件
        private void btnKeyBoard_Click(object sender, EventArgs e)
        {
            touchKeyboard1.SetShowTouchKeyboard(txtPsw, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating);
            txtPsw.Focus();
        }

        //登录系统按钮事件
        private void btnLogin_Click(object sender, EventArgs e)
        {
            // An empty password is refused before any database call.
            if (string.IsNullOrEmpty(txtPsw.Text) == true)
            {
                MessageBox.Show(I18N.GetString("请输入密码"), I18N.GetString("提示"));
                return;
            }

            // The list is DropDownList, so SelectedItem and Text hold the same user ID.
            if (bll.LogIn(cmbUserID.SelectedItem.ToString(), txtPsw.Text) == true)
            {
                // Saving the remember choice happens only after the credentials have been
                // verified.
                RemenberPsw();
                CurrentUser.CurUser = bll.GetCurrentUser(cmbUserID.Text, txtPsw.Text);
                // The account with AutoID 1 is given Modify rights on settings, teams and
                // operators whatever its stored permissions are.
                if (CurrentUser.CurUser.AutoID == 1)//为管理账户
                {
                    CurrentUser.CurUser.SettingPms = (int)Permission.Modify;
                    CurrentUser.CurUser.TeamPms = (int)Permission.Modify;
                    CurrentUser.CurUser.OperatorPms = (int)Permission.Modify;
                }
                logBLL.LogIn();
                frmMain frmmain = new frmMain();
                frmmain.Owner = this;
                // The login form is hidden rather than closed, because closing it would run
                // ExitThread in FormClosed.
                this.Hide();
                frmmain.Show();
                return;
            }
            else
            {
                // A failed login clears the remember flag in Setting.xml, so a wrong saved
                // password is not restored on the next start.
                MessageBox.Show(I18N.GetString("密码错误"), I18N.GetString("提示"));
                string settingPath = Environment.CurrentDirectory;
                settingPath = Path.Combine(settingPath, "Setting.xml");
                xml.Root.Element("RemenberPassword").SetValue("fault");
                xml.Save(settingPath);
                txtPsw.Text = "";
                chbRePsw.Checked = false;
            }
        }

        /// <summary>
        /// It is also wired to the user combo box. Enter triggers login only once a connection has
        /// enabled the button.
        /// </summary>
        private void txtPsw_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter && btnLogin.Enabled == true)
            {
                btnLogin_Click(sender, e);
            }
        }
        #endregion
    }
}

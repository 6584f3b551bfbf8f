/*
 * Builds a fixed-size window with two panels in the same place, one for operator login and one for
 * database settings, and leaves each decision to the handlers of DbConfigReady and Login. On load
 * it copies the saved settings into DataPool; with none saved it opens the database panel,
 * otherwise it tries that connection at once. Login is refused until a connection has succeeded,
 * Shown may log in automatically with a saved password, and each success writes the settings back
 * through Utility.SaveAppSetting.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using TalvaRa.RealNameAccess.Helper;
using TalvaRa.RealNameAccess.Model;

namespace TalvaRa.RealNameAccess
{
    /// <summary>
    /// 登录窗体: 数据库设置与操作员登录, 结果由 Login / DbConfigReady 的处理者给出
    /// </summary>
    public class LoginForm : Form
    {
        /// <summary>
        /// A handler that returns null, or no handler at all, counts as a failed connection but
        /// makes a login attempt do nothing.
        /// </summary>
        public delegate ActionResult LoginHandler(string userName, string userPwd);
        public delegate ActionResult DbConfigReadyHandler(DbSetting dbs);

        public event LoginHandler Login;
        public event DbConfigReadyHandler DbConfigReady;

        private Label labTitle;
        private Panel panLogin;
        private TextBox txtUserName;
        private TextBox txtUserPwd;
        private Button btnLogin;
        private Button btnDbSetting;
        private Panel panDb;
        private TextBox txtServer;
        private TextBox txtDataBase;
        private TextBox txtDbUser;
        private TextBox txtDbPassword;
        private Button btnConnect;
        private Button btnBack;
        private Label labMessage;
        /// <summary>
        /// Set from the last DbConfigReady result; login needs it true, and Back on the database
        /// panel is enabled only then.
        /// </summary>
        private bool connected;

        public LoginForm()
        {
            InitializeComponent();
        }

        public string TitleText
        {
            set { this.Text = value; labTitle.Text = value; }
        }

        private void LoginForm_Load(object sender, EventArgs e)
        {
            DataPool.DbSetting = Helper.Utility.LoadAppSetting();
            if (DataPool.DbSetting == null)
            {
                DataPool.DbSetting = new DbSetting { Server = "127.0.0.1" };
                ShowDbPanel(true);
            }
            var dbs = DataPool.DbSetting;
            txtServer.Text = dbs.Server;
            txtDataBase.Text = dbs.DataBase;
            txtDbUser.Text = dbs.DbUser;
            txtDbPassword.Text = dbs.DbPassword;
            txtUserName.Text = dbs.UserName;
            // The loaded setting is tested only when the database panel was not opened above, and
            // the panel is reopened if the connection fails.
            if (!panDb.Visible)
            {
                connected = RaiseDbConfigReady();
                ShowDbPanel(!connected);
            }
        }

        private void LoginForm_Shown(object sender, EventArgs e)
        {
            var dbs = DataPool.DbSetting;
            // Runs in Shown so the form is already on screen; a saved password exists only when
            // AutoLogin was on at save time.
            if (connected && dbs.AutoLogin && !string.IsNullOrEmpty(dbs.UserPassword))
            {
                txtUserPwd.Text = dbs.UserPassword;
                btnLogin_Click(this, EventArgs.Empty);
            }
        }

        private bool RaiseDbConfigReady()
        {
            var result = DbConfigReady?.Invoke(DataPool.DbSetting);
            // A null result clears the label.
            labMessage.Text = result?.Message;
            return result != null && result.Success;
        }

        private void btnConnect_Click(object sender, EventArgs e)
        {
            var dbs = DataPool.DbSetting;
            // The handler receives this same DataPool object, so the edited fields are copied in
            // first; only the password is left untrimmed.
            dbs.Server = txtServer.Text.Trim();
            dbs.DataBase = txtDataBase.Text.Trim();
            dbs.DbUser = txtDbUser.Text.Trim();
            dbs.DbPassword = txtDbPassword.Text;
            Cursor = Cursors.WaitCursor;
            connected = RaiseDbConfigReady();
            Cursor = Cursors.Default;
            if (connected)
            {
                // The config file is written only after a successful connection.
                Helper.Utility.SaveAppSetting();
                ShowDbPanel(false);
            }
            else
            {
                MessageBox.Show(this, labMessage.Text, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void btnLogin_Click(object sender, EventArgs e)
        {
            if (!connected)
            {
                // Without a connection, a login click just opens the database panel.
                ShowDbPanel(true);
                return;
            }
            var dbs = DataPool.DbSetting;
            dbs.UserName = txtUserName.Text.Trim();
            dbs.UserPassword = txtUserPwd.Text;
            // The password sits in DataPool from here on, but SaveAppSetting writes it out only
            // when AutoLogin is set.
            var result = Login?.Invoke(dbs.UserName, dbs.UserPassword);
            if (result == null) { return; }
            labMessage.Text = result.Message;
            if (result.Success)
            {
                Helper.Utility.SaveAppSetting();
            }
            else
            {
                MessageBox.Show(this, result.Message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void ShowDbPanel(bool show)
        {
            panDb.Visible = show;
            panLogin.Visible = !show;
            // Back stays disabled until a connection has succeeded, so the user can't leave the
            // database panel before that.
            btnBack.Enabled = connected;
        }

        private static TextBox AddField(Control parent, string caption, int top, bool password = false)
        {
            // Label and box share one row at the given top: the label starts 85 pixels left of the
            // 190-wide box and sits 3 pixels lower.
            parent.Controls.Add(new Label { Text = caption, Location = new Point(20, top + 3), Size = new Size(80, 20) });
            var box = new TextBox { Location = new Point(105, top), Size = new Size(190, 21) };
            if (password) { box.PasswordChar = '*'; }
            parent.Controls.Add(box);
            return box;
        }

        /// <summary>
        /// Both panels take the same 330 by 170 area below the 50-pixel title, so ShowDbPanel
        /// decides which one is seen; AcceptButton makes Enter click Login.
        /// </summary>
        private void InitializeComponent()
        {
            this.labTitle = new Label { Dock = DockStyle.Top, Height = 50, TextAlign = ContentAlignment.MiddleCenter, Font = new Font(Font.FontFamily, 14f, FontStyle.Bold) };
            this.labMessage = new Label { Dock = DockStyle.Bottom, Height = 24, TextAlign = ContentAlignment.MiddleCenter, ForeColor = Color.Firebrick };

            this.panLogin = new Panel { Location = new Point(0, 50), Size = new Size(330, 170) };
            this.txtUserName = AddField(panLogin, "用户名", 15);
            this.txtUserPwd = AddField(panLogin, "密码", 50, true);
            this.btnLogin = new Button { Text = "登录", Location = new Point(105, 90), Size = new Size(90, 28) };
            this.btnDbSetting = new Button { Text = "数据库设置", Location = new Point(205, 90), Size = new Size(90, 28) };
            this.btnLogin.Click += new EventHandler(this.btnLogin_Click);
            this.btnDbSetting.Click += (s, e) => ShowDbPanel(true);
            this.panLogin.Controls.AddRange(new Control[] { btnLogin, btnDbSetting });

            this.panDb = new Panel { Location = new Point(0, 50), Size = new Size(330, 170), Visible = false };
            this.txtServer = AddField(panDb, "服务器", 5);
            this.txtDataBase = AddField(panDb, "数据库", 35);
            this.txtDbUser = AddField(panDb, "数据库用户", 65);
            this.txtDbPassword = AddField(panDb, "数据库密码", 95, true);
            this.btnConnect = new Button { Text = "连接", Location = new Point(105, 130), Size = new Size(90, 28) };
            this.btnBack = new Button { Text = "返回", Location = new Point(205, 130), Size = new Size(90, 28) };
            this.btnConnect.Click += new EventHandler(this.btnConnect_Click);
            this.btnBack.Click += (s, e) => ShowDbPanel(false);
            this.panDb.Controls.AddRange(new Control[] { btnConnect, btnBack });

            this.AcceptButton = this.btnLogin;
            this.ClientSize = new Size(330, 250);
            this.Controls.AddRange(new Control[] { panLogin, panDb, labTitle, labMessage });
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Load += new EventHandler(this.LoginForm_Load);
            this.Shown += new EventHandler(this.LoginForm_Shown);
        }
    }
}

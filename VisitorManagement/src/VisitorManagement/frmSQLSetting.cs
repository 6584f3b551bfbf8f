/*
 * Lets the user pick Windows or SQL Server authentication, enter a database name, address and
 * credentials, test the connection, and on success store the settings in Setting.xml and close. On
 * load the fields are filled from the connection settings XML, with each value passed through
 * SQLSettingDAL.DecryptSettingPar. Connecting runs on a background thread that checks the inputs
 * and calls the BLL connect method. That thread then goes back to the UI thread through Invoke,
 * either to save and close, or to show a failure text and re-enable the connect button. mIsSave
 * records whether a save took place, and IsSave reports it.
 */
using MIVILIX.BLL;
using MIVILIX.Common;
using MySQLHelper;
using System;
using System.Data.OleDb;
using System.Threading;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    public partial class frmSQLSetting : frmStyle
    {
        /// <summary>
        /// UpdateTexts must follow InitializeComponent, because it translates the texts the
        /// designer assigned.
        /// </summary>
        public frmSQLSetting()
        {
            InitializeComponent();
            mIsSave = false;
            UpdateTexts();
        }

        /// <summary>
        /// Keeps the login form reference; mIsSave keeps the bool default of false.
        /// </summary>
        public frmSQLSetting(frmLogin frmLogin)
        {
            this.frmLogin = frmLogin;
            InitializeComponent();
            UpdateTexts();
        }

        /// <summary>
        /// True only after SaveSQLSetting has finished, which happens only after a connect call
        /// that did not throw.
        /// </summary>
        public bool IsSave()
        {
            return mIsSave;
        }

        SQLSettingBLL bll = new SQLSettingBLL();

        private frmLogin frmLogin;

        private bool mIsSave;

        /// <summary>
        /// The Windows radio is selected and the credential fields hidden first. LoadSqlSetting may
        /// then select the SQL radio, which fires radioSQLAuthentication_CheckedChanged and shows
        /// them again. Clearing labCon removes the designer placeholder "State".
        /// </summary>
        private void frmSQLSetting_Load(object sender, EventArgs e)
        {
            this.Caption = I18N.GetString("连接设置");
            radioWINAuthentication.Select();
            ControlHide();
            labCon.Text = string.Empty;
            LoadSqlSetting();
        }

        /// <summary>
        /// Only the exact string "true" in WindowsAuthentication picks the Windows branch; any
        /// other value goes to the SQL branch. A missing DBName is replaced by a default element,
        /// and that default still passes through DecryptSettingPar. DataSource is read with no null
        /// check, and so are SQLUserID and SQLPassword in the SQL branch, so those elements must
        /// exist.
        /// </summary>
        private void LoadSqlSetting()
        {
            var xml = VisitorHelper.ConnectionSettingXML();
            var rootNode = xml.Root;
            if (rootNode.Element("WindowsAuthentication").Value == "true")
            {
                this.radioWINAuthentication.Select();
                var dataSource = rootNode.Element("DataSource");
                var DBName = rootNode.Element("DBName");
                if (DBName == null)
                {
                    DBName = new System.Xml.Linq.XElement("DBName", "Card3500");
                }
                txtSQLName.Text = SQLSettingDAL.DecryptSettingPar(DBName.Value);
                this.TxtDBAddr.Text = SQLSettingDAL.DecryptSettingPar(dataSource.Value);
            }
            else
            {
                this.radioSQLAuthentication.Select();
                var dataSource = rootNode.Element("DataSource");
                var DBName = rootNode.Element("DBName");
                var sqlUserID = rootNode.Element("SQLUserID");
                var sqlPassword = rootNode.Element("SQLPassword");
                if (DBName == null)
                {
                    DBName = new System.Xml.Linq.XElement("DBName", "Card3500");
                }
                txtSQLName.Text = SQLSettingDAL.DecryptSettingPar(DBName.Value);
                this.txtUseID.Text = SQLSettingDAL.DecryptSettingPar(sqlUserID.Value);
                this.txtUserPsw.Text = SQLSettingDAL.DecryptSettingPar(sqlPassword.Value);
                this.TxtDBAddr.Text = SQLSettingDAL.DecryptSettingPar(dataSource.Value);
            }
        }

        /// <summary>
        /// Reads control values, so it has to run on the UI thread; ConnectionSql reaches it
        /// through Invoke. Values are written trimmed to Setting.xml in the current directory. In
        /// Windows mode the SQLUserID and SQLPassword elements are not touched, so earlier values
        /// stay in the file.
        /// </summary>
        private void SaveSQLSetting()
        {
            string xmlFilePath = Environment.CurrentDirectory;
            xmlFilePath = System.IO.Path.Combine(xmlFilePath, "Setting.xml");
            MyXML myxml = new MyXML(xmlFilePath);
            myxml.SetElementValue("DataSource", this.TxtDBAddr.Text.Trim());
            myxml.SetElementValue("DBName", txtSQLName.Text.Trim());
            if (radioWINAuthentication.Checked)
            {
                myxml.SetElementValue("WindowsAuthentication", "true");
            }
            else
            {
                myxml.SetElementValue("WindowsAuthentication", "false");
                myxml.SetElementValue("SQLUserID", txtUseID.Text.Trim());
                myxml.SetElementValue("SQLPassword", txtUserPsw.Text.Trim());
            }
            myxml.Save(xmlFilePath);
            mIsSave = true;
        }

        /// <summary>
        /// These four controls are used only by SQL Server authentication.
        /// </summary>
        private void ControlHide()
        {
            labUserID.Hide();
            labUserPsw.Hide();
            txtUseID.Hide();
            txtUserPsw.Hide();
        }

        #region btn事件

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        #endregion btn事件

        #region radio用

        /// <summary>
        /// Keeps the credential fields visible exactly while SQL authentication is checked, whether
        /// the user clicked the radio or LoadSqlSetting selected it.
        /// </summary>
        private void radioSQLAuthentication_CheckedChanged(object sender, EventArgs e)
        {
            if (this.radioSQLAuthentication.Checked)
                ControlShow();
            else
                ControlHide();
        }

        private void ControlShow()
        {
            labUserID.Show();
            labUserPsw.Show();
            txtUseID.Show();
            txtUserPsw.Show();
        }

        #region 连接数据库操作

        /// <summary>
        /// The button is disabled before the thread starts, and frmSQLSetting_KeyDown checks
        /// Enabled, so Enter cannot start a second attempt while one is running. ChangeLabConText
        /// turns it back on. The thread is a background thread, so it does not keep the process
        /// alive if the app exits mid-connect.
        /// </summary>
        private void btnCon_Click(object sender, EventArgs e)
        {
            labCon.Text = I18N.GetString("正在连接，请稍后...");
            btnCon.Enabled = false;
            Thread t = new Thread(new ThreadStart(ConnectionSql));
            t.IsBackground = true;
            t.Start();
        }

        /// <summary>
        /// Runs on the worker thread. Each failure path calls ChangeLabConText through Invoke to
        /// reset the label and re-enable the button. The success path instead saves and closes
        /// inside one Invoke.
        /// </summary>
        private void ConnectionSql()
        {
            try
            {
                if (radioWINAuthentication.Checked)
                {
                    try
                    {
                        // An empty name returns at once. Otherwise SqlHelper.DBName gets the
                        // untrimmed text before any connect attempt.
                        if (string.IsNullOrEmpty(txtSQLName.Text.Trim()))
                        {
                            MessageBox.Show(I18N.GetString("请输入数据库名称"), I18N.GetString("参数"));
                            this.Invoke(new LabConTextDelegate(ChangeLabConText), "");
                            return;
                        }
                        else
                        {
                            SqlHelper.DBName = txtSQLName.Text;
                        }
                        // An empty address does not return here; control falls through to the
                        // return after the catch blocks.
                        if (string.IsNullOrEmpty(this.TxtDBAddr.Text.Trim()))
                        {
                            MessageBox.Show(I18N.GetString("请输入数据库地址"), I18N.GetString("参数"));
                            this.Invoke(new LabConTextDelegate(ChangeLabConText), "");
                        }
                        else
                        {
                            // If ConnectSQLByWindows throws, the save-and-close lambda is skipped
                            // and one of the catch blocks below runs.
                            bll.ConnectSQLByWindows(this.TxtDBAddr.Text.Trim());
                            this.Invoke(new Action(() =>
                            {
                                SaveSQLSetting();
                                Close();
                            }));
                        }
                    }
                    catch (OleDbException ee)
                    {
                        this.Invoke(new LabConTextDelegate(ChangeLabConText), I18N.GetString("连接失败！"));
                        Console.WriteLine(ee.Message);
                        // The first check is an exact match on the whole message. The second is a
                        // plain substring search for the login-failure text, which in this branch
                        // is not passed through I18N.
                        if (ee.Message == I18N.GetString("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server 不存在或拒绝访问。"))
                        {
                            MessageBox.Show(I18N.GetString("无法连接数据源，请查看数据库服务器是否开启！"), "连接失败");
                        }
                        else if (ee.Message.IndexOf("登录失败") >= 0)
                        {
                            MessageBox.Show(I18N.GetString("SQL数据库连接用户名或密码错误，请核对后重试！") + "\n " + ee.Message, I18N.GetString("登录失败"));
                        }
                        else
                        {
                            MessageBox.Show(I18N.GetString("连接失败！\r\n错误信息：") + ee.Message, I18N.GetString("提示"));
                        }
                    }
                    catch (Exception ee)
                    {
                        this.Invoke(new LabConTextDelegate(ChangeLabConText), I18N.GetString("连接失败!"));
                        MessageBox.Show(I18N.GetString("连接失败！\r\n错误信息：") + ee.Message, I18N.GetString("提示"));
                    }
                    // Ends the Windows path so the SQL credential branch below never runs for it.
                    return;
                }
                try
                {
                    if (string.IsNullOrEmpty(txtSQLName.Text.Trim()))
                    {
                        MessageBox.Show(I18N.GetString("请输入数据库名称"), I18N.GetString("参数"));
                        this.Invoke(new LabConTextDelegate(ChangeLabConText), "");
                        return;
                    }
                    else
                    {
                        SqlHelper.DBName = txtSQLName.Text;
                    }
                    // The password emptiness check uses the untrimmed text, but the trimmed text
                    // is sent. Example: a password of "  " passes the check and is sent as "".
                    if (string.IsNullOrEmpty(this.TxtDBAddr.Text.Trim()) || string.IsNullOrEmpty(txtUseID.Text.Trim()) || string.IsNullOrEmpty(txtUserPsw.Text))
                    {
                        MessageBox.Show(I18N.GetString("请输入设置参数"), I18N.GetString("提示"));
                        this.Invoke(new LabConTextDelegate(ChangeLabConText), "");
                    }
                    else
                    {
                        bll.ConnectSQLByIDPsw(this.TxtDBAddr.Text.Trim(), txtUseID.Text.Trim(), txtUserPsw.Text.Trim());
                        this.Invoke(new Action(() =>
                        {
                            SaveSQLSetting();
                            Close();
                        }));
                    }
                }
                catch (OleDbException ee)
                {
                    this.Invoke(new LabConTextDelegate(ChangeLabConText), I18N.GetString("连接失败!"));
                    Console.WriteLine(ee.Message);
                    // Same checks as the Windows branch, except that here the login-failure
                    // substring is looked up through I18N.
                    if (ee.Message == I18N.GetString("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server 不存在或拒绝访问。"))
                    {
                        MessageBox.Show(I18N.GetString("无法连接数据源，请查看数据库服务器是否开启！"), I18N.GetString("连接失败"));
                    }
                    else if (ee.Message.IndexOf(I18N.GetString("登录失败")) >= 0)
                    {
                        MessageBox.Show(I18N.GetString("SQL数据库连接用户名或密码错误，请核对后重试！") + "\n " + ee.Message, I18N.GetString("登录失败"));
                    }
                    else
                    {
                        MessageBox.Show(I18N.GetString("连接失败！\r\n错误信息：") + ee.Message, I18N.GetString("提示"));
                    }
                }
                catch (Exception ee)
                {
                    this.Invoke(new LabConTextDelegate(ChangeLabConText), I18N.GetString("连接失败!"));
                    MessageBox.Show(I18N.GetString("连接失败！\r\n错误信息：") + ee.Message, I18N.GetString("提示"));
                }
            }
            catch (InvalidOperationException)
            {
                //窗体已关闭
            }
            catch (Exception ex)
            {
                // Invoke throws InvalidOperationException when the form has closed during the
                // attempt, and the empty catch above swallows it. Anything else that reaches this
                // catch shows a message, but the button is not re-enabled.
                MessageBox.Show(I18N.GetString("发生错误\r\n错误信息：") + ex.Message);
                Console.WriteLine(ex.Message);
            }
        }

        private delegate void LabConTextDelegate(string text);

        /// <summary>
        /// Always re-enables btnCon, so every finished failed attempt, or input-check stop, leaves
        /// the form ready to retry.
        /// </summary>
        private void ChangeLabConText(string text)
        {
            labCon.Text = text;
            this.btnCon.Enabled = true;
        }

        #endregion 连接数据库操作

        #endregion radio用

        /// <summary>
        /// Shared by the form and the input controls. Enter starts a connection only while no
        /// attempt is running, and Escape closes the form.
        /// </summary>
        private void frmSQLSetting_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return && btnCon.Enabled)
            {
                btnCon_Click(null, null);
            }
            if (e.KeyCode == Keys.Escape)
            {
                btnExit_Click(null, null);
            }
        }

        /// <summary>
        /// Every control's text goes through I18N, including the text boxes. The address box's
        /// designer default "." is passed through too. frmSQLSetting_Load later overwrites the text
        /// boxes with the stored settings.
        /// </summary>
        public override void UpdateTexts()
        {
            this.Text = I18N.GetString(this.Text);
            radioWINAuthentication.Text = I18N.GetString(radioWINAuthentication.Text);
            radioSQLAuthentication.Text = I18N.GetString(radioSQLAuthentication.Text);
            groupBox1.Text = I18N.GetString(groupBox1.Text);
            label2.Text = I18N.GetString(label2.Text);
            txtSQLName.Text = I18N.GetString(txtSQLName.Text);
            labUserID.Text = I18N.GetString(labUserID.Text);
            labUserPsw.Text = I18N.GetString(labUserPsw.Text);
            txtUseID.Text = I18N.GetString(txtUseID.Text);
            txtUserPsw.Text = I18N.GetString(txtUserPsw.Text);
            btnCon.Text = I18N.GetString(btnCon.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            labCon.Text = I18N.GetString(labCon.Text);
            TxtDBAddr.Text = I18N.GetString(TxtDBAddr.Text);
            label1.Text = I18N.GetString(label1.Text);
        }

    }
}

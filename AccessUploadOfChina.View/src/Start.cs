/*
 * Bootstraps the application around the login form, whose Login and DbConfigReady events the
 * constructor wires to handlers here. When database settings arrive, DbConfigReady starts a
 * background clock check and tests the connection. A login then checks the user, runs
 * BuilderDataBaseStruct to create or upgrade tables, and only after that shows FrmMain and loads
 * corp/project info. CheckAndSetSystemTime compares the local clock with a server time and
 * corrects it through SetLocalTime or an elevated helper.
 */
using AccessUploadOfChina.Model;
using AccessUploadOfChina.Service;
using AccessUploadOfChina.Utility;
using AccessUploadOfChina.View.Helper;
using TalvaRa.Http;
using TalvaRa.RealNameAccess;
using TalvaRa.RealNameAccess.Helper;
using TalvaRa.RealNameAccess.Model;
using System;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using static TalvaRa.Http.WebUtils;

namespace AccessUploadOfChina.View
{
    internal class Start
    {
        /// <summary>
        /// SystemTime is passed by reference as the native SYSTEMTIME, so its eight ushort fields
        /// must keep this order and type.
        /// </summary>
        [DllImport("Kernel32.dll")]
        public static extern bool SetLocalTime(ref SystemTime sysTime);

        public struct SystemTime
        {
            public ushort wYear;
            public ushort wMonth;
            public ushort wDayOfWeek;
            public ushort wDay;
            public ushort wHour;
            public ushort wMinute;
            public ushort wSecond;
            public ushort wMiliseconds;
        }

        /// <summary>
        /// When true, a large clock offset is corrected without asking the user.
        /// </summary>
        internal static Boolean directSetTime;
        private LoginForm _LoginForm;
        public Start()
        {
            InitEvent();
        }


        /// <summary>
        /// Lazily creates the login form and resets its title on every read; the constructor's
        /// InitEvent reads it first, so _LoginForm is non-null afterwards, which CheckLogin and
        /// CheckAndSetSystemTime depend on.
        /// </summary>
        public LoginForm LoginForm
        {
            get
            {
                if (_LoginForm == null)
                {
                    _LoginForm = new LoginForm();
                }
				_LoginForm.TitleText = "全国建筑实名制数据交互系统";
                return _LoginForm;
            }
            private set
            {
            }
        }

        private void InitEvent()
        {
            LoginForm.Login += new LoginForm.LoginHandler(CheckLogin);
            LoginForm.DbConfigReady += new LoginForm.DbConfigReadyHandler(DbConfigReady);
        }

        private void LoadCorpPrjInfo()
        {
            Helper.Utility.LoadCorpPrjInfo();
        }

        /// <summary>
        /// The clock check runs on a thread-pool task and is not awaited. The connection string is
        /// stored in DataPool before the test, so it is kept even when the test fails; any
        /// exception becomes a failed result with its message prefixed.
        /// </summary>
        private ActionResult DbConfigReady(DbSetting dbs)
        {

            try
            {
                Task.Factory.StartNew(() => { CheckAndSetSystemTime(); });

            AccessUploadOfChina.Utility.DataPool.ConnectionString = TalvaRa.RealNameAccess.Helper.Utility.GetConnectString();

                if (ServiceHelper.TestConnection(TalvaRa.RealNameAccess.Helper.Utility.GetConnectString()))
                {
                    return new ActionResult { Success = true, Message = "连接成功", ErrorMsg = string.Empty };
                }
                else
                {
                    return new ActionResult { Success = false, Message = "连接失败", ErrorMsg = string.Empty };
                }
            }
            catch (Exception ex)
            {
                return new ActionResult { Message = "【异常】" + ex.Message, Success = false, ErrorMsg = ex.Message };
            }
        }

        /// <summary>
        /// Only trailing spaces of the stored password are trimmed: stored "abc  " matches input
        /// "abc", but input "abc " does not match stored "abc".
        /// </summary>
        private ActionResult CheckLogin(string userName, string userPwd)
        {
            Service.UserList userList_S = new Service.UserList();

            Model.UserList modelUser = userList_S.GetByName(userName);

            if (modelUser != null)
            {
                if (modelUser != null && modelUser.UserPassword.TrimEnd() == userPwd)
                {
                    // The schema check runs before any window switch; on failure its ErrorMsg is
                    // returned as Message and the login form stays shown.
                    ActionResult actionResultData = BuilderDataBaseStruct();

                    if (!actionResultData.Success)
                    {
                        return new ActionResult() { Success = false, Message = actionResultData.ErrorMsg };
                    }
                    
                    FrmMain.Show();
                    _LoginForm.Hide();
                    LoadCorpPrjInfo();
                    return new ActionResult() { Success = true, Message = "登录成功" };
                }
                else
                {
                    return new ActionResult() { Success = false, Message = "登录失败" };
                }
            }
            else
            {
                return new ActionResult() { Success = false, Message = "用户不存在" };
            }
        }

        /// <summary>
        /// Each read constructs a new FrmMain bound to the login form, so two reads give two
        /// separate instances.
        /// </summary>
        public FrmMain FrmMain
        {
            get
            {
                return new FrmMain(_LoginForm);
            }
            private set
            {
            }
        }

        private ActionResult BuilderDataBaseStruct()
        {
            string checkMessage = string.Empty;//用于存储检测结果

            Service.SystemInfo systeminfo_S = new Service.SystemInfo();

            Model.SystemInfo dbverInfo = systeminfo_S.Get("DataBaseVer", true);

            int currentVer;

            // A missing record or non-numeric value leaves currentVer at 0, and that value is
            // still published to OneCardDataBaseVer.
            int.TryParse(dbverInfo?.SystemValue, out currentVer);

            Helper.Utility.OneCardDataBaseVer = currentVer;

            if (dbverInfo == null|| currentVer < Helper.Utility.MinDataBaseVer)
            {
                return new ActionResult() { Success = false, Message = "连接成功", ErrorMsg = "一卡通软件和此软件版本不匹配，请升级一卡通软件到 7.22 及以上版本！" };
            }

            // If any of the four tables is absent, the whole Script.sql runs; a nonzero failure
            // count from RunSqlScript saves the log and aborts.
            if (!ServiceHelper.HasTable("CardRecord_China_Upload")
                || !ServiceHelper.HasTable("Department_China_Upload")
                || !ServiceHelper.HasTable("Personnel_China_Upload")
                || !ServiceHelper.HasTable("ChinaInfo"))
            {
                int ScriptForceErrorCount = ServiceHelper.RunSqlScript(Helper.Utility.ReadEmbedTextFile("Script.sql"), TalvaRa.RealNameAccess.Helper.Utility.GetConnectString());

                if (ScriptForceErrorCount > 0)
                {
                    checkMessage = String.Format("执行数据库脚本失败，存在{0}条失败，请联系我们！", ScriptForceErrorCount);
                    Helper.Utility.SaveLog();
                    return new ActionResult() { Success = false, ErrorMsg = checkMessage };
                }
            }
            else
            {
                // An absent stored SqlScriptForUpdateVer counts as 0, so ModifyScript.sql then
                // runs whenever the embedded version converts to a positive number.
                long largeCurrentVer = Helper.Utility.VersionNumberToInt64(Helper.Utility.SqlScriptForUpdateVer);

                Model.SystemInfo updateSqlverInfo = systeminfo_S.Get("SqlScriptForUpdateVer", false);

                long updateSqlCurrentVer = 0;
                
                if (updateSqlverInfo != null)
                {
                    updateSqlCurrentVer = Helper.Utility.VersionNumberToInt64(updateSqlverInfo.SystemValue.TrimEnd());
                }

                if (largeCurrentVer > updateSqlCurrentVer)
                {
                    int ScriptFailCount = ServiceHelper.RunSqlScript(Helper.Utility.ReadEmbedTextFile("ModifyScript.sql"), TalvaRa.RealNameAccess.Helper.Utility.GetConnectString());

                    // Failures abort only when the database version is at least
                    // CurrentDataBaseVer; below that they are tolerated, and since the stored
                    // version is not updated, the script runs again on the next login.
                    if (ScriptFailCount > 0)
                    {
                        if (dbverInfo != null && currentVer >= Helper.Utility.CurrentDataBaseVer)
                        {
                            checkMessage += "执行更新数据库结构脚本错误，请反馈给我们";
                            Helper.Utility.SaveLog();
                            return new ActionResult() { Success = false, ErrorMsg = checkMessage };
                        }
                    }
                    else
                    {
                        // Recording the version after a clean run keeps ModifyScript.sql from
                        // running again until SqlScriptForUpdateVer is raised.
                        systeminfo_S.Set("SqlScriptForUpdateVer", Helper.Utility.SqlScriptForUpdateVer);
                    }
                }
            }

            // Checked on every path that gets this far, whichever script ran.
            if (ServiceHelper.TableHasColumn("PersonnelExtend2", "DefineFields") == false)
            {
                return new ActionResult()
                {
                    Success = false,
                    Message = "",
                    ErrorMsg = checkMessage + (checkMessage?.Length > 0 ? "\r\n" : string.Empty) + "请更新“一卡通”到7.22版以上"
                };
            }

            return new ActionResult() { Success = true };
        }

        /// <summary>
        /// 检查并设置系统时间
        /// </summary>
        public void CheckAndSetSystemTime()
        {
            // Quotes are stripped from the body so a JSON string response parses as a DateTime;
            // the POST times out after 5 seconds.
            WebUtils http_W = new WebUtils { TimeOut = 5 * 1000 };
            string url = Helper.Utility.TimeUrl;
            HttpResult result = http_W.DoPost(url, null);
            
            DateTime dberTime;

            if (DateTime.TryParse(result.HttpBody.Replace("\"", ""), out dberTime))
            {
                // The offset is server minus local time, truncated toward zero: 10.8 s ahead gives
                // 10 and triggers a correction, while 5.9 s gives 5 and is ignored, as is -5.9.
                var timeSeconds = (dberTime - DateTime.Now).TotalSeconds;
                int intervalSecond = (int)timeSeconds;
                if (Math.Abs(intervalSecond) > 5)
                {
                    // This runs on the background task from DbConfigReady, so the dialog and clock
                    // change are marshalled to the login form's UI thread.
                    _LoginForm.Invoke(new Action(() =>
                    {
                        if (directSetTime || MessageBox.Show("您的系统时间与标准北京时间误差较大，是否更新为标准北京时间？", "时间错误", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
                        {
                            WindowsIdentity identity = WindowsIdentity.GetCurrent();

                            Application.EnableVisualStyles();

                            // An Administrator process sets the clock here to local now plus the
                            // offset; otherwise RunOnAdministrator gets SetTime and the offset in
                            // seconds, and this process exits after 100 ms.
                            if (new WindowsPrincipal(identity).IsInRole(WindowsBuiltInRole.Administrator))
                            {
                                //直接在软件中设置系统时间
                                SetSystemTime(DateTime.Now.AddSeconds(intervalSecond));
                            }
                            else
                            {
                                Helper.Utility.RunOnAdministrator(new[] { "SetTime", intervalSecond.ToString() });
                                Thread.Sleep(100);
                                Application.Exit();
                            }
                        }
                    }));
                }

            }
        }

        /// <summary>
        /// 设置系统时间
        /// </summary>
        public static bool SetSystemTime(DateTime dt)
        {
            // Only year through second are copied; day of week and milliseconds stay 0. False is
            // returned both when SetLocalTime fails and when the call throws.
            SystemTime st = new SystemTime();
            st.wYear = Convert.ToUInt16(dt.Year);
            st.wMonth = Convert.ToUInt16(dt.Month);
            st.wDay = Convert.ToUInt16(dt.Day);
            st.wHour = Convert.ToUInt16(dt.Hour);
            st.wMinute = Convert.ToUInt16(dt.Minute);
            st.wSecond = Convert.ToUInt16(dt.Second);

            try
            {
                bool rt = SetLocalTime(ref st);
                return rt;
            }
            catch (Exception ex)
            {
                Console.WriteLine("SetSystemDateTime函数执行异常" + ex.Message);
            }
            return false;
        }

    }
}

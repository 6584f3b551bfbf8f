/*
 * Drives the AccessUploadOfChina login flow through the private event delegates of its LoginForm,
 * as Start wires them, against a database that Database.Create builds for each test. Connect must
 * run before Login or BuildTables: it stores the database settings in DataPool and raises
 * DbConfigReady, and later steps use that connection. BuildTables calls Start's private table
 * builder directly, so tests on the upload tables and triggers need no login. Login closes the
 * main window that each successful login opens.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AccessUploadOfChina.Service;
using AccessUploadOfChina.View;
using Dapper;
using TalvaRa.RealNameAccess;
using TalvaRa.RealNameAccess.Helper;
using TalvaRa.RealNameAccess.Model;
using Xunit;

namespace Enterprise.Tests
{
    /// <summary>AccessUploadOfChina from its start: the login form's events as Start handles them.</summary>
    public class UploadProgramTests
    {
        readonly LoginForm login;

        /// <summary>
        /// xUnit builds a new instance for each test, so every test starts from a newly created
        /// database and a new Start.
        /// </summary>
        public UploadProgramTests()
        {
            Database.Create();
            login = new Start().LoginForm;
        }

        /// <summary>Raises one of the login form's events, as its buttons do.</summary>
        internal static ActionResult Raise(LoginForm form, string name, params object[] args)
        {
            // The event's backing field is read by name through reflection. DynamicInvoke passes
            // args in order, so they must match the delegate's parameters in count and type.
            var handler = (Delegate)typeof(LoginForm).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
            return (ActionResult)handler.DynamicInvoke(args);
        }

        internal static ActionResult Connect(LoginForm form, string password)
        {
            // Server, database name and user come from Database's settings; only the password
            // varies, which lets a test try a wrong one.
            DataPool.DbSetting = new DbSetting { Server = "127.0.0.1", DataBase = Database.Name, DbUser = Database.Setting("User"), DbPassword = password };
            return Raise(form, "DbConfigReady", DataPool.DbSetting);
        }

        /// <summary>What a first login does to the database: connects and builds the upload tables.</summary>
        internal static void BuildTables(LoginForm form)
        {
            Connect(form, Database.Setting("Password"));
            // A separate Start instance runs the builder, and the assertion requires its
            // ActionResult to report success.
            var build = typeof(Start).GetMethod("BuilderDataBaseStruct", BindingFlags.Instance | BindingFlags.NonPublic);
            Assert.True(((ActionResult)build.Invoke(new Start(), null)).Success);
        }

        /// <summary>Logs in; the main window it opens is closed again, so that its background loading ends with this test.</summary>
        static ActionResult Login(LoginForm form, string user, string password)
        {
            var result = Raise(form, "Login", user, password);
            // ToList copies the open forms first, since disposing a form removes it from
            // Application.OpenForms while the loop is still running.
            Application.OpenForms.OfType<FrmMain>().ToList().ForEach(f => f.Dispose());
            return result;
        }

        [Fact]
        public void DatabaseSettingsConnectOrReportTheFailure()
        {
            // A wrong password yields the failure message, not an exception.
            Assert.Equal("连接失败", Connect(login, "wrong").Message);

            var result = Connect(login, Database.Setting("Password"));

            Assert.True(result.Success);
            Assert.Equal("连接成功", result.Message);
            // On success, the connection string placed in AccessUploadOfChina's DataPool equals
            // the one Utility builds from the settings.
            Assert.Equal(Utility.GetConnectString(), AccessUploadOfChina.Utility.DataPool.ConnectionString);
        }

        [Fact]
        public void LoginChecksTheOperatorAndBuildsTheUploadTables()
        {
            Connect(login, Database.Setting("Password"));

            Assert.Equal("用户不存在", Login(login, "nobody", "x").Message);
            Assert.Equal("登录失败", Login(login, "admin", "wrong").Message);
            // The first successful login builds the upload tables but has not yet recorded a
            // script version; the second login records 2.6.
            Assert.True(Login(login, "admin", "123456").Success);
            Assert.True(ServiceHelper.HasTable("Personnel_China_Upload"));
            Assert.Null(ServiceHelper.ReadConfig("SqlScriptForUpdateVer"));

            Assert.True(Login(login, "admin", "123456").Success);
            Assert.Equal("2.6", ServiceHelper.ReadConfig("SqlScriptForUpdateVer"));
        }

        [Fact]
        public void AnOlderOneCardDatabaseIsRefused()
        {
            // The stored database version is overwritten before connecting, so login sees an older
            // database: the message names 7.22, and no upload table is built.
            using (var conn = new SqlConnection(Database.Connection))
                conn.Execute("UPDATE SystemInfo SET SystemValue = 0x003433353030 WHERE SystemKey = 'DataBaseVer'");
            Connect(login, Database.Setting("Password"));

            var result = Login(login, "admin", "123456");

            Assert.False(result.Success);
            Assert.Contains("7.22", result.Message);
            Assert.False(ServiceHelper.HasTable("Personnel_China_Upload"));
        }

        [Fact]
        public void UploadTablesFollowTheOneCardData()
        {
            BuildTables(login);
            using (var conn = new SqlConnection(Database.Connection))
            {
                // the delete trigger as an earlier Script.sql made it, which the next login's ModifyScript.sql replaces
                conn.Execute("DROP TRIGGER TR_Personnel_China_Upload_Delete");
                // This older trigger only sets UploadState; the CreateDate check at the end passes
                // only if the next BuildTables has replaced it.
                conn.Execute("CREATE TRIGGER TR_Personnel_China_Upload_Delete ON Personnel AFTER DELETE AS UPDATE Personnel_China_Upload SET UploadState = 6 WHERE PersonnelID IN (SELECT PersonnelID FROM deleted)");
                BuildTables(login);
                conn.Execute("INSERT INTO Department (DeptName) VALUES (N'木工班')");
                conn.Execute("INSERT INTO Personnel (PName, DepartmentID, IdentityCard) VALUES (N'张三', 1, '110101199001011234')");
                conn.Execute("INSERT INTO CardRecord (PersonnelID, EquptID) VALUES (1, 1)");
                // A card record for PersonnelID 0 is not copied, so only the record of person 1
                // reaches CardRecord_China_Upload. Person 1 and department 1 are the first rows of
                // the newly built tables.
                conn.Execute("INSERT INTO CardRecord (PersonnelID, EquptID) VALUES (0, 1)");
                Assert.Equal(1, conn.ExecuteScalar<int>("SELECT COUNT(0) FROM Department_China_Upload WHERE UploadState = 1"));
                Assert.Equal(1, conn.ExecuteScalar<int>("SELECT COUNT(0) FROM CardRecord_China_Upload"));

                // After the state is set to -3 and CreateDate to an old date, editing Personnel
                // sets NeedUpdate to 1.
                conn.Execute("UPDATE Personnel_China_Upload SET UploadState = -3, CreateDate = '2000-01-01'");
                conn.Execute("UPDATE Personnel SET Addr = N'北京'");
                Assert.Equal(1, conn.ExecuteScalar<int>("SELECT NeedUpdate FROM Personnel_China_Upload"));
                // Deleting the person sets UploadState to 6 and resets CreateDate to today.
                conn.Execute("DELETE FROM Personnel");
                Assert.Equal(6, conn.ExecuteScalar<int>("SELECT UploadState FROM Personnel_China_Upload"));
                Assert.Equal(DateTime.Today, conn.ExecuteScalar<DateTime>("SELECT CreateDate FROM Personnel_China_Upload").Date);
            }
        }

        [Fact]
        public void TeamSelectorSavesTheChosenTeams()
        {
            BuildTables(login);
            using (var conn = new SqlConnection(Database.Connection))
                conn.Execute("INSERT INTO Department (DeptName) VALUES (N'木工班'); INSERT INTO Department (DeptName) VALUES (N'钢筋班')");
            var selector = new FrmSelector();
            selector.Show();
            var list = selector.Controls.OfType<CheckedListBox>().Single();
            // Index 1 is the second department inserted, so only it should end up selected after
            // Save; the expected flags are listed in DepartmentID order.
            list.SetItemChecked(1, true);
            selector.Controls.OfType<Panel>().Single().Controls.OfType<Button>().Single(b => b.Text == "保存").PerformClick();

            Assert.Equal(new[] { false, true }, new AccessUploadOfChina.Service.Department_China_Upload().GetAll().OrderBy(d => d.DepartmentID).Select(d => d.Selected));
            selector.Close();
        }
    }
}

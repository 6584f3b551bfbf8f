/*
 * Drives the login form, the user class and the log and backup classes against a database that
 * each test first drops and recreates. The checks cover the remembered password, refusal of a
 * wrong password, recovery through a security answer, a change of operator and the log-out entry
 * with an automatic backup. StartLogin shows a login form and pumps the message loop until its
 * login button is enabled; only then do the tests type and click. The tests share the static
 * CurrentUser.CurUser and the Setting.xml in Program.Folder.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using Xunit;

namespace VisitorManagement.Tests
{
    /// <summary>Logging in, the remembered password, password recovery, the main window and leaving it.</summary>
    public class LoginTests
    {
        /// <summary>
        /// WaitFor pumps the message loop, so the form's work after Show can run; it fails the test
        /// after 30 seconds.
        /// </summary>
        static frmLogin StartLogin()
        {
            var login = new frmLogin();
            login.Show();
            Program.WaitFor(() => Program.Field<ButtonX>(login, "btnLogin").Enabled);
            return login;
        }

        [Fact]
        public void LoginRemembersThePasswordAndOpensTheRegistrationDesk()
        {
            Program.CreateDatabase();
            var login = StartLogin();
            // Ticking chbRePsw is what later makes RemenberPassword read "true" and makes the next
            // login form fill in the password.
            Program.Field<CheckBoxX>(login, "chbRePsw").Checked = true;
            Program.Field<TextBoxX>(login, "txtPsw").Text = "123456";
            Program.Field<ButtonX>(login, "btnLogin").PerformClick();

            Assert.Equal("admin", CurrentUser.CurUser.UserID.Trim());
            // Forms of earlier tests may still be open but hidden, so only the visible main window
            // counts.
            var main = Application.OpenForms.OfType<frmMain>().Single(f => f.Visible);
            var desk = Assert.IsType<frmMainUI>(main.MdiChildren[0]);
            // Stopped at once, so no later message-loop pumping in this test lets the timer fire.
            Program.Field<Timer>(desk, "TmrLoadCamera").Stop();   // no camera here: its start would only report that
            Assert.Equal("true", Program.GetSetting("RemenberPassword"));

            main.ChangeOperator();   // back to a new login form, as a later start shows it
            var next = Application.OpenForms.OfType<frmLogin>().Single(f => f.Visible);
            Program.WaitFor(() => Program.Field<ButtonX>(next, "btnLogin").Enabled);
            Assert.Equal("123456", Program.Field<TextBoxX>(next, "txtPsw").Text);
            Assert.True(Program.Field<CheckBoxX>(next, "chbRePsw").Checked);
            // The database was recreated at the start, so the one matching entry comes from this
            // change of operator.
            Assert.Equal(1, Convert.ToInt32(Program.Execute(Program.Name, "select count(*) from VisitorLog where LogDesc like '%登出%'")));
            // Hides every form, so later Single(f => f.Visible) lookups find only their own; the
            // list is copied before the loop.
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList()) f.Hide();
        }

        [Fact]
        public void AWrongPasswordIsRefusedAndARecoveredOneLogsIn()
        {
            Program.CreateDatabase();
            new BeginBLL().CheckExist();
            var users = new BLL.UserBLL();
            // The seeded admin logs in with 123456, so 654321 is refused until it is set below.
            Assert.False(users.LogIn("admin", "654321"));
            // The final LogIn as admin shows that row 1 is admin's.
            Program.Execute(Program.Name, "update UserList set Question=N'城市', Answer=N'北京' where UserID=1");
            Assert.False(users.CheckPswAsw(1, "上海"));
            Assert.True(users.CheckPswAsw(1, "北京"));
            Assert.True(users.ChangePsw(1, "654321"));
            Assert.True(users.LogIn("admin", "654321"));
        }

        [Fact]
        public void ExitLogsOutAndBacksTheDatabaseUpWhenSet()
        {
            Program.CreateDatabase();
            var bll = new BeginBLL();
            bll.CheckExist();
            CurrentUser.CurUser = new BLL.UserBLL().GetCurrentUser("admin", "123456");
            string bak = System.IO.Path.Combine(Program.Folder, "auto.bak");
            Program.SetSetting("AutoBackup", "true");
            Program.SetSetting("AutoBackupPath", bak);
            try
            {
                new SystemLogBLL().LogOut();
                bll.BackupSqlDataBase();
            }
            finally
            {
                // Put back in finally so the shared Setting.xml does not keep backing up in later
                // tests.
                Program.SetSetting("AutoBackup", "false");
            }
            Assert.Equal(1, Convert.ToInt32(Program.Execute(Program.Name, "select count(*) from VisitorLog where UserName='admin'")));
            var sets = bll.GetRecoverList(bak);
            Assert.Single(sets);
            // The backup set's name begins with the database name, up to its first space.
            Assert.Equal(Program.Name, sets[0].Name.Split(' ')[0]);
        }
    }
}

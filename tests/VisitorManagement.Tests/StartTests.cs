/*
 * Each test first calls Program.CreateDatabase and then drives the start through BeginBLL or
 * SQLSettingBLL. The tests check that a first CheckExist creates the visitor tables and a second
 * finds them, and that tables written by ExecuteSqlFile are raised to version 4. They also check
 * that an unknown database is reported, and that a wrong or right sa password is refused or saved.
 * SqlHelper's static strCon and DBName are shared across tests.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MySQLHelper;
using Xunit;

namespace VisitorManagement.Tests
{
    /// <summary>The login form's start: connecting, creating and upgrading the visitor tables, the connection settings.</summary>
    public class StartTests
    {
        [Fact]
        public void FirstStartCreatesTheVisitorTablesAndALaterStartKeepsThem()
        {
            Program.CreateDatabase();
            var bll = new BeginBLL();
            // On the new database this first call returns Success.
            Assert.Equal(DataBaseEnum.Success, bll.CheckExist());
            Assert.Equal("4", Program.Execute(Program.Name, "select SystemValue from SystemInfo where SystemKey='VisitorVer'"));
            Assert.Equal("临时分组", Program.Execute(Program.Name, "select TeamName from VisitorTeam where autoID=5"));
            Assert.Equal("访客部门", Program.Execute(Program.Name, "select DeptName from Department where DeptNum='访客部门'"));
            // A second call now finds the tables and returns ExistVisitor.
            Assert.Equal(DataBaseEnum.ExistVisitor, bll.CheckExist());
        }

        [Fact]
        public void AStartOnAnOlderVisitorSchemaUpgradesIt()
        {
            Program.CreateDatabase();
            var bll = new BeginBLL();
            Assert.True(bll.ExecuteSqlFile());   // the first version's tables, no VisitorVer yet
            Assert.Equal(DataBaseEnum.ExistVisitor, bll.CheckExist());
            Assert.Equal("4", Program.Execute(Program.Name, "select SystemValue from SystemInfo where SystemKey='VisitorVer'"));
            // This insert names VisitorEmplName, VisitorDesc and Organisation on VisitTimes, so it
            // passes only if the upgrade added those columns.
            Program.Execute(Program.Name, "insert into VisitTimes (VisitorID,VisitTime,Cards,VisitorEmplName,VisitorDesc,Organisation) values (1,'2024-01-02',0,'host','purpose','company')");
            Assert.Throws<System.Data.SqlClient.SqlException>(() => Program.Execute(Program.Name, "select VisitorEmplName from Visitor"));
        }

        [Fact]
        public void AMissingCard3500IsReported()
        {
            Program.CreateDatabase();
            // The shared values are saved so the finally block can restore them; otherwise later
            // tests would connect to the missing database.
            string strCon = SqlHelper.strCon, dbName = SqlHelper.DBName;
            try
            {
                SqlHelper.DBName = "NoSuchCard3500";
                SqlHelper.strCon = strCon.Replace(Program.Name, SqlHelper.DBName);
                Assert.Equal(DataBaseEnum.NotExist3500, new BeginBLL().CheckExist());
            }
            finally
            {
                SqlHelper.strCon = strCon;
                SqlHelper.DBName = dbName;
            }
        }

        [Fact]
        public void ConnectionSettingsRefuseAWrongPasswordAndSaveARightOne()
        {
            Program.CreateDatabase();
            var bll = new SQLSettingBLL();
            var error = Assert.ThrowsAny<Exception>(() => bll.ConnectSQLByIDPsw("127.0.0.1", "sa", "wrong"));
            // The exception is matched by type name only.
            Assert.Equal("OleDbException", error.GetType().Name);
            // A refused attempt leaves the stored password unchanged.
            Assert.Equal("123456", Program.GetSetting("SQLPassword"));

            bll.ConnectSQLByIDPsw("127.0.0.1", "sa", "123456");
            // The accepted password is stored with a %E% prefix rather than as typed.
            Assert.StartsWith("%E%", Program.GetSetting("SQLPassword"));
            // With strCon cleared, the admin lookup depends on the connection that
            // SettingSQLConeciton sets up.
            SqlHelper.strCon = null;
            bll.SettingSQLConeciton();   // the next start
            Assert.Contains("admin", new BLL.UserBLL().GetUserID().Select(u => u.Trim()));
        }
    }
}

/*
 * Checks the program's data layer against a fresh SQL Server database per test. The areas covered
 * are connection tests, schema lookups, batch scripts, config storage, byte-stored SystemInfo
 * values, repository add, change and delete, Dapper parameter round trips, and backup and restore.
 * The service and repository calls go through DataPool, which Database.Create points at the new
 * database. Backups and the tests' own queries use Database's connection strings.
 */
using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using Repository = AccessUploadOfChina.Repository;
using AccessUploadOfChina.Service;
using AccessUploadOfChina.Utility;
using Dapper;
using Xunit;
using Model = AccessUploadOfChina.Model;

namespace Enterprise.Tests
{
    public class RepositoryTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so each test starts from Card3500's freshly
        /// loaded tables.
        /// </summary>
        public RepositoryTests() { Database.Create(); }

        [Fact]
        public void TestConnectionChecksServerDatabaseAndPassword()
        {
            Assert.True(ServiceHelper.TestConnection(Database.Master));
            Assert.True(Repository.SqlHelper.TestConnection(Database.Master, Database.Name));
            Assert.False(Repository.SqlHelper.TestConnection(Database.Master, "NoSuchDatabase"));
            // "wrong" is inserted before the real password, so "Password=x" becomes
            // "Password=wrongx" and the login fails.
            Assert.False(ServiceHelper.TestConnection(Database.Master.Replace("Password=", "Password=wrong")));

            var ex = Assert.Throws<SqlException>(() => new SqlConnection(Database.Master.Replace("Password=", "Password=wrong")).Open());
            // 18456 is SQL Server's login-failed error number.
            Assert.Equal(18456, ex.Number);
        }

        [Fact]
        public void HasTableAndTableHasColumnReadTheSchema()
        {
            Assert.True(ServiceHelper.HasTable("UserList"));
            // Department_China_Upload is not among the tables Card3500.sql creates.
            Assert.False(ServiceHelper.HasTable("Department_China_Upload"));
            Assert.True(ServiceHelper.TableHasColumn("PersonnelExtend2", "DefineFields"));
            Assert.False(ServiceHelper.TableHasColumn("PersonnelExtend2", "NoSuchColumn"));
            // A name holding an apostrophe gives false rather than an error.
            Assert.False(ServiceHelper.TableHasColumn("O'Brien", "x"));
        }

        [Fact]
        public void RunSqlScriptCountsAFailingBatchAndGoesOn()
        {
            CommonFunction.LogText.Clear();
            // GO in either case splits the script into three batches, and only the middle one
            // fails.
            var script = "CREATE TABLE [dbo].[First] ([A] int NULL)\r\nGO\r\nINSERT INTO NoSuchTable VALUES (1)\r\ngo\r\nCREATE TABLE [dbo].[Third] ([A] int NULL)\r\nGO\r\n";

            // The result counts failed batches, here 1. The third batch still runs, and the error
            // text goes to LogText.
            Assert.Equal(1, ServiceHelper.RunSqlScript(script, Database.Connection));
            Assert.True(ServiceHelper.HasTable("First"));
            Assert.True(ServiceHelper.HasTable("Third"));
            Assert.Contains("Invalid object name 'NoSuchTable'", CommonFunction.LogText.ToString());
            // An empty connection string throws exactly Exception, which Assert.Throws demands,
            // not a subclass.
            Assert.Throws<Exception>(() => ServiceHelper.RunSqlScript(script, ""));
        }

        [Fact]
        public void ConfigIsAddedReadAndChanged()
        {
            // A missing key reads as null. SaveConfig reports true both when it adds the key and
            // when it overwrites it.
            Assert.Null(ServiceHelper.ReadConfig("NationalAppId"));
            Assert.True(ServiceHelper.SaveConfig("NationalAppId", "app-1"));
            Assert.True(ServiceHelper.SaveConfig("NationalAppId", "app-2"));
            Assert.Equal("app-2", ServiceHelper.ReadConfig("NationalAppId"));
            Assert.True(ServiceHelper.SaveConfig("payBankCode", "001"));
            // Only keys beginning with payBank match, so NationalAppId is left out.
            Assert.Equal(new[] { "payBankCode" }, new AccessUploadOfChina.Service.SystemInfo().KeyStartWith("payBank").Select(s => s.SystemKey));
        }

        [Fact]
        public void EncodedSystemValuesAreDecodedFromTheirBytes()
        {
            var service = new AccessUploadOfChina.Service.SystemInfo();
            Assert.Equal("43590", service.Get("DataBaseVer", true).SystemValue);

            using (var conn = new SqlConnection(Database.Connection))
                conn.Execute("INSERT INTO SystemInfo (SystemKey, SystemValue) VALUES ('payBankName', @v)",
                    new { v = new byte[] { 0xFF, 0x41, 0x00, 0x42, 0x00, 0x20 } });
            Assert.Equal("AB", service.KeyStartWith("payBankName", true).Single().SystemValue);
        }

        [Fact]
        public void EntityWithIdentityKeyIsAddedReadChangedAndDeleted()
        {
            var repository = new Repository.Department();
            // Add returns the new identity as an object, and the cast needs it to be an int.
            var id = (int)repository.Add(new Model.Department { DeptName = "木工班", DeptNum = "01" });
            Assert.True(id > 0);

            var dept = repository.Get(id);
            Assert.Equal("木工班", dept.DeptName);

            dept.DeptName = "钢筋班";
            Assert.Equal(1, repository.Modify(dept));
            // With column names, Modify writes just those columns and still affects one row.
            Assert.Equal(1, repository.Modify(dept, "DeptDesc", "DeptName"));
            Assert.Equal("钢筋班", repository.GetAll().Single(d => d.DeptID == id).DeptName);
            Assert.Equal(1, repository.ExecuteScalar<int>("SELECT COUNT(0) FROM Department WHERE DeptName='钢筋班'"));

            Assert.Equal(1, repository.Delete(dept));
            // Once the row is deleted, Get gives null rather than throwing.
            Assert.Null(repository.Get(id));
        }

        /// <summary>
        /// Property names match the Typed table's columns, so Dapper maps each column by name.
        /// </summary>
        class Typed
        {
            public int I { get; set; }
            public long B { get; set; }
            public bool Bit { get; set; }
            public double F { get; set; }
            public decimal D { get; set; }
            public DateTime T { get; set; }
            public string S { get; set; }
            public string V { get; set; }
            public byte[] Bin { get; set; }
        }

        [Fact]
        public void ParametersOfEachTypeRoundTrip()
        {
            Assert.Equal(0, ServiceHelper.RunSqlScript("CREATE TABLE [dbo].[Typed] ([I] int NULL, [B] bigint NULL, [Bit] bit NULL, [F] float NULL, " +
                "[D] decimal(18, 2) NULL, [T] datetime NULL, [S] nvarchar(50) NULL, [V] varchar(max) NULL, [Bin] varbinary(max) NULL) ON [PRIMARY]", Database.Connection));
            var sent = new Typed { I = -7, B = 123456789012L, Bit = true, F = 176.5, D = 8000.25m, T = new DateTime(2024, 1, 5, 9, 30, 15, 120),
                S = "第三方 O'Neil", V = new string('x', 9000), Bin = Enumerable.Range(0, 9000).Select(i => (byte)i).ToArray() };
            using (var conn = new SqlConnection(Database.Connection))
            {
                conn.Execute("INSERT INTO Typed VALUES (@I, @B, @Bit, @F, @D, @T, @S, @V, @Bin)", sent);
                // The WHERE omits F, D, V and Bin, which are checked after reading back.
                Assert.Equal(1, conn.ExecuteScalar<int>("SELECT COUNT(0) FROM Typed WHERE I=@I AND B=@B AND Bit=@Bit AND T=@T AND S=@S", sent));
            }
            // UserList serves only for its Query, which maps any SQL onto any type.
            var read = new Repository.UserList().Query<Typed>("SELECT TOP 1 * FROM Typed").Single();
            Assert.Equal(sent.I, read.I);
            Assert.Equal(sent.B, read.B);
            Assert.True(read.Bit);
            Assert.Equal(sent.F, read.F);
            Assert.Equal(sent.D, read.D);
            Assert.Equal(sent.T, read.T);
            Assert.Equal(sent.S, read.S);
            Assert.Equal(sent.V, read.V);
            Assert.Equal(sent.Bin, read.Bin);
        }

        [Fact]
        public void BackupSetsAreListedAndOneIsRestored()
        {
            var file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".SQLBackup");
            using (var master = new SqlConnection(Database.Master))
            {
                ServiceHelper.SaveConfig("Stage", "first");
                // NOINIT appends, so both backups land in one file as sets at positions 1 and 2.
                master.Execute("BACKUP DATABASE [" + Database.Name + "] TO  DISK = @BackupFile WITH  NOINIT ,  NOUNLOAD ,  NAME = @BackupName,  NOSKIP ,   NOFORMAT",
                    new { BackupFile = file, BackupName = "one" });
                ServiceHelper.SaveConfig("Stage", "second");
                master.Execute("BACKUP DATABASE [" + Database.Name + "] TO  DISK = @BackupFile WITH  NOINIT ,  NOUNLOAD ,  NAME = @BackupName,  NOSKIP ,   NOFORMAT",
                    new { BackupFile = file, BackupName = "two" });

                var sets = master.Query("RESTORE HEADERONLY FROM DISK = @BackupFile", new { BackupFile = file }).ToList();
                Assert.Equal(new[] { "one", "two" }, sets.Select(s => (string)s.BackupName));
                Assert.Equal(new[] { 1, 2 }, sets.Select(s => (int)s.Position));

                // FILE = 1 picks the first set, and Replace overwrites the current database. Stage
                // therefore reads "first" again, through a new connection, since Pooling=false.
                master.Execute("RESTORE DATABASE [" + Database.Name + "] FROM DISK = @BackupFile WITH Replace ,  NOUNLOAD ,FILE = @BackupIndex",
                    new { BackupFile = file, BackupIndex = 1 });
            }
            Assert.Equal("first", ServiceHelper.ReadConfig("Stage"));
            File.Delete(file);
        }
    }
}

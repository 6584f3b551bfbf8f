using System;
using System.Data.SqlClient;
using System.IO;
using System.Text.RegularExpressions;
using AccessUploadOfChina.Utility;
using Dapper;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Enterprise.Tests
{
    /// <summary>
    /// A fresh database on the SQL Server stand-in (started by scripts/test.sh), holding Card3500's
    /// tables, with DataPool.ConnectionString pointing at it as the program sets it. Each test gets a
    /// database of a new name, so that the program's pooled connections of an earlier test, and its
    /// background work, never reach it.
    /// </summary>
    public class Database
    {
        static int count;

        static Database()
        {
            // The clock check that each database connect starts asks this machine (the platform stand-in of
            // PlatformTests, refused when it is not running), not the time service's default address.
            AccessUploadOfChina.View.Helper.Utility.TimeUrl = "http://127.0.0.1:18089/WebAPI/Login/GetServerDateTime";
            // Those checks pile up as the tests connect again and again, and Mono's HttpWebRequest waits inside a
            // lock for a task of the thread pool: with only as many threads as cores they all may wait for ever.
            System.Threading.ThreadPool.SetMinThreads(32, 32);
        }
        public static string Name { get; private set; } = "EnterpriseTests";

        public static readonly string Root = FindRoot();
        static readonly string Server = "Data Source=127.0.0.1,1433;User ID=" + Setting("User") + ";Password=" + Setting("Password") + ";Pooling=false";
        public static string Master => Server + ";Initial Catalog=master";
        public static string Connection => Server + ";Initial Catalog=" + Name;

        static string FindRoot()
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "Enterprise.slnx"))) dir = Path.GetDirectoryName(dir);
            return dir;
        }

        public static string Setting(string key) =>
            Regex.Match(File.ReadAllText(Path.Combine(Root, "stubs", "SqlServer", "settings.json")), "\"" + key + "\": *\"([^\"]*)\"").Groups[1].Value;

        /// <summary>Drops and creates the test database and fills it from Card3500.sql.</summary>
        public static void Create()
        {
            SqlConnection.ClearAllPools();
            Name = "EnterpriseTests" + ++count;
            using (var master = new SqlConnection(Master))
            {
                if (master.ExecuteScalar<int>("SELECT COUNT(0) FROM master.dbo.sysdatabases WHERE name=@n", new { n = Name }) > 0)
                    master.Execute("DROP DATABASE [" + Name + "]");
                master.Execute("CREATE DATABASE [" + Name + "]");
            }
            var failed = AccessUploadOfChina.Service.ServiceHelper.RunSqlScript(File.ReadAllText(Path.Combine(Root, "stubs", "SqlServer", "Card3500.sql")), Connection);
            Assert.Equal(0, failed);
            DataPool.ConnectionString = Connection;
        }
    }
}

using System;
using System.Data.SqlClient;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace VisitorManagement.Tests
{
    /// <summary>
    /// The program as its start command lays it out: a working folder holding the files of
    /// VisitorManagement/app, whose Setting.xml points at a fresh database on the SQL Server
    /// stand-in (started by scripts/test.sh) that holds Card3500's tables.
    /// </summary>
    public static class Program
    {
        public const string Name = "VisitorTests";
        public static readonly string Root = FindRoot();
        public static readonly string Folder = Path.Combine(Path.GetTempPath(), "visitor-tests-" + System.Diagnostics.Process.GetCurrentProcess().Id);
        static readonly string Server = "Data Source=127.0.0.1," + Setting("Port") + ";User ID=" + Setting("User") + ";Password=" + Setting("Password") + ";Pooling=false";

        static Program()
        {
            foreach (string file in Directory.GetFiles(Path.Combine(Root, "VisitorManagement", "app"), "*", SearchOption.AllDirectories))
            {
                string target = Path.Combine(Folder, file.Substring(Path.Combine(Root, "VisitorManagement", "app").Length + 1));
                Directory.CreateDirectory(Path.GetDirectoryName(target));
                File.Copy(file, target, true);
            }
            Environment.CurrentDirectory = Folder;
            // the forms read NoPic.bmp from the folder of the base directory, given here without its closing separator
            File.Copy(Path.Combine(Folder, "NoPic.bmp"), Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "NoPic.bmp"), true);
            SetSetting("DBName", Name);
            // the photos of an earlier run, whose names a visit of this run may take again
            foreach (string photos in new[] { "CardImg", "PersonImg" })
            {
                string folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, photos);
                if (Directory.Exists(folder)) Directory.Delete(folder, true);
            }
        }

        static string FindRoot()
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "Enterprise.slnx"))) dir = Path.GetDirectoryName(dir);
            return dir;
        }

        static string Setting(string key) =>
            Regex.Match(File.ReadAllText(Path.Combine(Root, "stubs", "SqlServer", "settings.json")), "\"" + key + "\": *\"?([^\",]*)").Groups[1].Value;

        public static string SettingPath => Path.Combine(Folder, "Setting.xml");

        public static string GetSetting(string name) => XDocument.Load(SettingPath).Root.Element(name).Value;

        public static void SetSetting(string name, string value)
        {
            var xml = XDocument.Load(SettingPath);
            xml.Root.SetElementValue(name, value);
            xml.Save(SettingPath);
        }

        /// <summary>Drops and creates the test database from Card3500.sql and reads the connection settings, as a start does.</summary>
        public static void CreateDatabase()
        {
            SqlConnection.ClearAllPools();   // pooled sessions would still hold the dropped database
            if (Convert.ToInt32(Execute("master", "SELECT COUNT(0) FROM master.dbo.sysdatabases WHERE name='" + Name + "'")) > 0)
                Execute("master", "DROP DATABASE [" + Name + "]");
            Execute("master", "CREATE DATABASE [" + Name + "]");
            foreach (string batch in Regex.Split(File.ReadAllText(Path.Combine(Root, "stubs", "SqlServer", "Card3500.sql")), @"^\s*GO\s*$", RegexOptions.Multiline))
                if (batch.Trim().Length > 0) Execute(Name, batch);
            new SQLSettingBLL().SettingSQLConeciton();
        }

        public static object Execute(string database, string sql)
        {
            using (var conn = new SqlConnection(Server + ";Initial Catalog=" + database))
            using (var cmd = new SqlCommand(sql, conn))
            {
                conn.Open();
                return cmd.ExecuteScalar();
            }
        }

        /// <summary>Runs the message loop until the condition holds, as the program's UI thread would.</summary>
        public static void WaitFor(Func<bool> condition)
        {
            var until = DateTime.Now.AddSeconds(30);
            while (!condition())
            {
                Assert.True(DateTime.Now < until, "timed out");
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
        }

        /// <summary>Closes each message box the program shows, keeping its text; with an answer, answers it so.</summary>
        public static Timer CloseMessageBoxes(System.Collections.Generic.List<string> shown, DialogResult? answer = null)
        {
            var closer = new Timer { Interval = 100 };
            closer.Tick += (s, e) =>
            {
                foreach (Form f in new System.Collections.ArrayList(Application.OpenForms))
                    if (f.GetType().Name == "MessageBoxForm")
                    {
                        shown.Add((string)f.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.GetValue(f) ?? f.Text);
                        if (answer != null) f.DialogResult = answer.Value;
                        f.Close();
                    }
            };
            closer.Start();
            return closer;
        }

        /// <summary>A click x pixels into a cell of the grid, as the mouse gives it.</summary>
        public static void Click(DevComponents.DotNetBar.SuperGrid.SuperGridControl grid, int row, int column, int x)
        {
            var view = (DataGridView)grid.Controls[0];
            typeof(DataGridView).GetMethod("OnCellMouseClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(view, new object[] { new DataGridViewCellMouseEventArgs(column, row, x, 5, new MouseEventArgs(MouseButtons.Left, 1, x, 5, 0)) });
        }

        public static T Field<T>(object form, string name) =>
            (T)form.GetType().GetField(name, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(form);
    }
}

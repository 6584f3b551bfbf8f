using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Data.SqlClient;
using System.Windows.Forms;
using AccessUploadOfChina.View;
using AccessUploadOfChina.View.Helper;
using Dapper;
using Newtonsoft.Json.Linq;
using TalvaRa.RealNameAccess;
using Xunit;

namespace Enterprise.Tests
{
    /// <summary>
    /// The real-name platform stand-in, with its own data folder, for as long as the platform tests
    /// run; the program's platform URL points at it.
    /// </summary>
    public class Platform : IDisposable
    {
        public const string AppId = "3401002019120001", Secret = "0123456789abcdef0123456789abcdef";
        /// <summary>
        /// Each fixture gets a new folder, and Rows reads state.json from it, so separate fixtures
        /// never share platform state.
        /// </summary>
        public readonly string Folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        readonly Process server;

        public readonly string Url;

        public Platform() : this(18089, 0) { }

        /// <summary>A platform on the given port whose async results are ready after the given delay.</summary>
        protected Platform(int port, int delaySeconds)
        {
            Directory.CreateDirectory(Folder);
            var settings = Path.Combine(Folder, "settings.json");
            // ProjectName and the contractor code and name must match what the tests assert or
            // set: 示范工程项目 in ProjectLoadsAndAWrongAccountIsNamed, and CorpCode and CorpName in
            // OpenMainWithOneWorker.
            File.WriteAllText(settings, "{\"Port\": " + port + ", \"AppId\": \"" + AppId + "\", \"AppSecret\": \"" + Secret + "\", \"ProjectName\": \"示范工程项目\", " +
                "\"ContractorCorpCode\": \"91340100MA2N000001\", \"ContractorCorpName\": \"示范建设集团有限公司\", \"AsyncDelaySeconds\": " + delaySeconds + ", \"DataFolder\": \".\"}");
            var dll = Path.Combine(Database.Root, "stubs", "RealNameApi", "bin", "Debug", "net10.0", "RealNameApi.dll");
            server = Process.Start(new ProcessStartInfo("dotnet", "\"" + dll + "\" \"" + settings + "\"") { UseShellExecute = false, RedirectStandardOutput = true });
            Assert.StartsWith("Real-name platform stand-in", server.StandardOutput.ReadLine());
            Url = "http://127.0.0.1:" + port + "/open.api";
        }

        /// <summary>The rows of a kind the platform holds.</summary>
        public JArray Rows(string list)
        {
            var state = JObject.Parse(File.ReadAllText(Path.Combine(Folder, "state.json")));
            // A kind the platform has not stored yet gives an empty array instead of null, so
            // Count returns 0 for it.
            return state["Lists"][list] as JArray ?? new JArray();
        }

        public int Count(string list) => Rows(list).Count;

        public void Dispose()
        {
            server.Kill();
        }
    }

    public class PlatformTests : IClassFixture<Platform>
    {
        readonly Platform platform;

        public PlatformTests(Platform platform)
        {
            this.platform = platform;
            Database.Create();
            Utility.Url = platform.Url;
            Utility.AppId = Platform.AppId;
            Utility.Appsecret = Platform.Secret;
        }

        [Fact]
        public void ProjectLoadsAndAWrongAccountIsNamed()
        {
            Assert.Equal("示范工程项目", CloudData.ProjectQuery(1, 10).Data.Single().name);
            Assert.Equal("1", CloudData.CheckApi()[0]);

            // With a wrong secret the message is 密钥错误. With AppId "0" as well, it becomes 账号错误, so
            // the account is judged before the secret.
            Utility.Appsecret = "ffffffffffffffffffffffffffffffff";
            Assert.Equal("密钥错误", CloudData.CheckApi()[1]);
            Utility.AppId = "0";
            Assert.Equal("账号错误", CloudData.CheckApi()[1]);
        }

        /// <summary>Logs in, fills Card3500 with one team, one worker with a photo, a swipe and a payroll, and opens FrmMain.</summary>
        internal static FrmMain OpenMainWithOneWorker()
        {
            var login = new Start().LoginForm;
            UploadProgramTests.BuildTables(login);
            // a photo over 30 KB, which the upload compresses
            var photo = new MemoryStream();
            // The fixed seed makes the same noise photo on every run. Random pixels barely
            // compress, so the 240×320 JPEG stays above the 30 KB at which the upload compresses.
            var random = new Random(1);
            using (var bitmap = new Bitmap(240, 320))
            {
                for (var i = 0; i < 240 * 320; i++) bitmap.SetPixel(i % 240, i / 240, Color.FromArgb(random.Next(256), random.Next(256), random.Next(256)));
                bitmap.Save(photo, ImageFormat.Jpeg);
            }
            // DataTime holds an OLE Automation date, a double counting days. (int)now is today's
            // day number, used below for payMonth and balanceDate.
            var now = DateTime.Now.ToOADate();
            using (var conn = new SqlConnection(Database.Connection))
            {
                conn.Execute("INSERT INTO Department (DeptName) VALUES (N'木工班')");
                conn.Execute("INSERT INTO PicImage (PicImage) VALUES (@p)", new { p = photo.ToArray() });
                // DepartmentID 1 and PImage 1 point to the rows just inserted, since the database
                // is new and its identities start at 1.
                conn.Execute("INSERT INTO Personnel (PName, DepartmentID, PImage, IdentityCard, IdentityCardType, MobilePhone, Study, Nation, Addr) " +
                    "VALUES (N'张三', 1, 1, '110101199001011234', N'身份证', '13800000000', N'高中', N'汉族', N'北京')");
                // DefineFields carries a file name and base64 content under Main, and one contract
                // reaches the platform after the cycle.
                conn.Execute("INSERT INTO PersonnelExtend2 (PersonnelID, DefineFields) VALUES (1, @xml)",
                    new { xml = "<Values><Main><FileName_1>合同.doc</FileName_1><FileBase64_1>" + Convert.ToBase64String(new byte[] { 1, 2, 3 }) + "</FileBase64_1></Main></Values>" });
                conn.Execute("INSERT INTO CardRecord (PersonnelID, EquptID, DataTime) VALUES (1, 1, @now)", new { now });
                conn.Execute("INSERT INTO Payroll_Realname_System (PersonnelID, payMonth, balanceDate, totalPayAmount, actualAmount, days, workHours, isCheck, isUpload) " +
                    "VALUES (1, @month, @month, 8000, 8000, 22, 176, 1, 0)", new { month = (int)now });
                conn.Execute("INSERT INTO SystemInfo (SystemKey, SystemValue) VALUES ('payBankCode', @c), ('payBankName', @n), ('payBankCardNumber', @a)",
                    new { c = Ascii("102"), n = Ascii("ICBC"), a = Ascii("6222020000000000000") });
                conn.Execute("UPDATE Department_China_Upload SET Selected = 1");
            }
            var main = new FrmMain(login);
            Field<TextBox>(main, "txtAppId").Text = Platform.AppId;
            Field<TextBox>(main, "txtAppsecret").Text = Platform.Secret;
            Utility.CorpPrjInfo.CorpCode = "91340100MA2N000001";
            Utility.CorpPrjInfo.CorpName = "示范建设集团有限公司";
            return main;
        }

        /// <summary>
        /// Ascii puts a zero byte before the text's ASCII bytes: "102" gives {0, 0x31, 0x30, 0x32}.
        /// </summary>
        static byte[] Ascii(string text) => new byte[] { 0 }.Concat(System.Text.Encoding.ASCII.GetBytes(text)).ToArray();

        /// <summary>
        /// Field reads a private instance field by name. A wrong name makes GetField return null,
        /// and GetValue then throws NullReferenceException.
        /// </summary>
        static T Field<T>(object form, string name) => (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);

        /// <summary>One cycle of the periodic upload, as the 开始 button's loop runs it; its message boxes are closed as a user would.</summary>
        internal static void UploadCycle(FrmMain main)
        {
            // This is a WinForms timer. Its Tick runs on the UI message loop, which a modal box
            // keeps pumping, so every 300 ms it closes any modal form other than FrmMain.
            var dismiss = new Timer { Interval = 300 };
            dismiss.Tick += (s, e) => Application.OpenForms.Cast<Form>().Where(f => !(f is FrmMain) && f.Modal).ToList().ForEach(f => f.Close());
            dismiss.Start();
            // _Runing is set true as it is while the 开始 loop runs. Invoke then runs UploadData
            // synchronously on the test thread.
            typeof(FrmMain).GetField("_Runing", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(main, true);
            typeof(FrmMain).GetMethod("UploadData", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(main, null);
            dismiss.Dispose();
        }

        [Fact]
        public void UploadCycleSendsTeamWorkerEntrySwipeContractPayrollAndLaterTheExit()
        {
            var main = OpenMainWithOneWorker();

            UploadCycle(main);

            // After one cycle, each of the six kinds holds exactly one row.
            Assert.Equal(new[] { 1, 1, 1, 1, 1, 1 }, new[] { "teams", "workers", "entryexits", "attendances", "contracts", "payrolls" }.Select(platform.Count));
            var headImage = ((string)platform.Rows("workers")[0]["headImage"]).Split(',')[1];
            Assert.Equal(ImageFormat.Jpeg, Image.FromStream(new MemoryStream(Convert.FromBase64String(headImage))).RawFormat);
            using (var conn = new SqlConnection(Database.Connection))
            {
                Assert.Equal("100001", conn.ExecuteScalar<string>("SELECT TeamSysNo FROM Department_China_Upload WHERE UploadState = -7"));
                Assert.Equal(-3, conn.ExecuteScalar<int>("SELECT UploadState FROM Personnel_China_Upload"));
                Assert.Equal(0, conn.ExecuteScalar<int>("SELECT COUNT(0) FROM CardRecord_China_Upload"));
                Assert.Equal(1, conn.ExecuteScalar<int>("SELECT isUpload FROM Payroll_Realname_System"));

                // a second swipe, uploaded too, and an async code left on the uploaded team
                conn.Execute("INSERT INTO CardRecord (PersonnelID, EquptID, DataTime) VALUES (1, 1, @now)", new { now = DateTime.Now.ToOADate() });
                conn.Execute("DELETE FROM CardRecord_China_Upload");
                conn.Execute("UPDATE Department_China_Upload SET AsncyCode = 'team-add-1'");
                conn.Execute("UPDATE Personnel_China_Upload SET CreateDate = '2000-01-01'");
                conn.Execute("DELETE FROM Personnel");
                // Deleting the worker from Personnel while its upload row remains is what makes
                // GetExit report one worker. After the next cycle, that worker's upload row is
                // gone.
                Assert.Single(main.OpeCur.BLLSession.Personnel.GetExit());
                UploadCycle(main);

                Assert.Equal(-7, conn.ExecuteScalar<int>("SELECT UploadState FROM Department_China_Upload"));
                Assert.Equal(2, platform.Count("entryexits"));
                // The newest entry or exit is dated today, the day the second cycle ran.
                Assert.Equal(DateTime.Today.ToString("yyyy-MM-dd"), (string)platform.Rows("entryexits").Last["date"]);
                Assert.Equal(0, conn.ExecuteScalar<int>("SELECT COUNT(0) FROM Personnel_China_Upload"));
            }
        }

        [Fact]
        public void CloudQueryShowsWhatThePlatformHolds()
        {
            UploadCycle(OpenMainWithOneWorker());
            var query = new FrmDataQuery();
            query.Show();
            // Single requires exactly one FlowLayoutPanel, one ComboBox and one 查询 button on the
            // form.
            var category = query.Controls.OfType<FlowLayoutPanel>().Single().Controls.OfType<ComboBox>().Single();
            var search = query.Controls.OfType<FlowLayoutPanel>().Single().Controls.OfType<Button>().Single(b => b.Text == "查询");
            var grids = query.Controls.OfType<DataGridView>().ToList();

            category.SelectedItem = "人员";
            search.PerformClick();

            // grids[0] shows workers and grids[1] payrolls, by their order among the form's
            // controls.
            Assert.Equal(1, grids[0].Rows.Count);
            Assert.Equal("张三", grids[0].Rows[0].Cells["WorkerName"].Value);

            category.SelectedItem = "工资";
            search.PerformClick();

            // The cells hold text, so the expected values are strings.
            Assert.Equal(new object[] { "22", "176", "8000" }, new[] { "days", "workHours", "totalPayAmount" }.Select(c => grids[1].Rows[0].Cells[c].Value));
            query.Close();
        }
    }

    /// <summary>A platform whose async results are pending for three seconds.</summary>
    public class SlowPlatform : Platform
    {
        public SlowPlatform() : base(18090, 3) { }
    }

    public class PendingResultTests : IClassFixture<SlowPlatform>
    {
        readonly SlowPlatform platform;

        public PendingResultTests(SlowPlatform platform)
        {
            this.platform = platform;
            Database.Create();
            Utility.Url = platform.Url;
        }

        [Fact]
        public void APendingWorkerIsPolledOnTheNextCycle()
        {
            var main = PlatformTests.OpenMainWithOneWorker();

            PlatformTests.UploadCycle(main);

            using (var conn = new SqlConnection(Database.Connection))
            {
                // The slow platform has not finished, so the worker row keeps state 1 and an async
                // code beginning projectworker-add.
                Assert.Equal(1, conn.ExecuteScalar<int>("SELECT UploadState FROM Personnel_China_Upload"));
                Assert.StartsWith("projectworker-add", conn.ExecuteScalar<string>("SELECT AsncyCode FROM Personnel_China_Upload"));
                // Waiting the three seconds of AsyncDelaySeconds lets the next poll find the
                // result ready.
                System.Threading.Thread.Sleep(3000);

                PlatformTests.UploadCycle(main);

                Assert.NotEqual(1, conn.ExecuteScalar<int>("SELECT UploadState FROM Personnel_China_Upload"));
                // The poll settles the pending worker, and the platform still holds just one
                // worker.
                Assert.Equal(1, platform.Count("workers"));
            }
        }
    }
}

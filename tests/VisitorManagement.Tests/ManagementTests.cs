/*
 * Exercises the classes and forms behind frmMain's management menu: statistics, the system log,
 * door permissions, operators, visit records, lost cards, the wanted list and backups. Each test
 * first calls Start, which recreates the database and sets admin as the current user; with false
 * it also empties Equipment and TimePiece. AddVisit then writes visitor 1, visit 1 and one
 * unreturned card as raw SQL. Forms are driven through their private fields and raised events,
 * with Program.Click and CloseMessageBoxes standing in for the mouse and the user's answers.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.SuperGrid;
using Xunit;

namespace VisitorManagement.Tests
{
    /// <summary>The management screens of frmMain's menu, through the classes they call.</summary>
    public class ManagementTests
    {
        /// <summary>A fresh database with the visitor tables, admin logged in, the seeded doors 1号门 to 4号门 and time slot 全天, or none.</summary>
        static void Start(bool doors = true)
        {
            // Recreating the database first makes every identity start again, which the hard-coded
            // IDs of 1 in AddVisit depend on.
            Program.CreateDatabase();
            new BeginBLL().CheckExist();
            CurrentUser.CurUser = new BLL.UserBLL().GetCurrentUser("admin", "123456");
            // Start(false) deletes the rows only after CheckExist has run, so the test sees no
            // doors and no time slots.
            if (doors) return;
            Program.Execute(Program.Name, "DELETE FROM Equipment");
            Program.Execute(Program.Name, "DELETE FROM TimePiece");
        }

        /// <summary>Visitor 张三 of group 2 with one visit and one card of the given day and time, the card not returned.</summary>
        static void AddVisit(string day, string time = "09:00:00")
        {
            // Makes day a full "yyyy-MM-dd HH:mm:ss" literal, used unchanged in all three inserts.
            day += " " + time;
            Program.Execute(Program.Name, "INSERT INTO Visitor (Name, Gender, Age, IDType, IDNumber, Team, LastVisitTime, VisitTimes, Cards) VALUES (N'张三', N'男', 30, N'身份证', '110101199001010011', 2, '" + day + "', 1, 1)");
            Program.Execute(Program.Name, "INSERT INTO VisitTimes (VisitorID, VisitTime, Cards, VisitorEmplName, VisitorDesc, Organisation) VALUES (1, '" + day + "', 1, N'李四', N'送货', N'某公司')");
            // The card has no LeaveTime, which is what the lost-card tests read as not returned.
            Program.Execute(Program.Name, "INSERT INTO VisitorCards (CardData, CardCode, VisitTimesID, VisitorID, RegistrationTime, Team) VALUES ('123456', '0000123456', 1, 1, '" + day + "', 2)");
        }

        [Fact]
        public void StatisticsCountCardsPerGroupForAPeriod()
        {
            Start(false);
            string day = DateTime.Today.ToString("yyyy-MM-dd");
            AddVisit(day);   // group 2, with a card
            Program.Execute(Program.Name, "INSERT INTO Visitor (Name, Gender, Age, IDType, IDNumber, Team, LastVisitTime, VisitTimes, Cards) VALUES (N'王五', N'男', 40, N'身份证', '110101198001010011', 3, '" + day + " 10:00:00', 1, 0)");
            Program.Execute(Program.Name, "INSERT INTO VisitTimes (VisitorID, VisitTime, Cards) VALUES (2, '" + day + " 10:00:00', 0)");   // group 3, no card
            // One result per group, at index group − 1: the card in group 2 gives {0,1,0,0,0}, and
            // group 3's visit without a card adds nothing.
            Assert.Equal(new[] { 0, 1, 0, 0, 0 }, new StatisticsBLL().GetCardsByTeam(DateTime.Today, DateTime.Today.AddDays(1)));
            using (var form = new frmStatistics())
            {
                form.Show();   // its load counts every group from a month back to tomorrow
                // Column 1 is left out of each row's joined text.
                var rows = Program.Field<SuperGridControl>(form, "superGridControl1").PrimaryGrid.Rows.Cast<GridRow>()
                    .Select(r => string.Join(",", r.Cells.Cast<GridCell>().Select(c => c.Value).Where((v, i) => i != 1))).ToArray();
                // The 全部 row sums the rows below it, 0+1+1+0+0 = 2 and 1 in the next column; the
                // third row is group 2 with its visit and card, the fourth is group 3 with its
                // visit only.
                Assert.Equal(new[] { "全部,2,1,0,0", "临时访客,0,0,0,0", "未定义,1,1,0,0", "未定义,1,0,0,0", "未定义,0,0,0,0", "临时分组,0,0,0,0" }, rows);
            }
        }

        [Fact]
        public void SystemLogPurgesEntriesOlderThanTheSetDaysAndShowsOneCategory()
        {
            Start(false);
            // One day past the retention window: with SystemLog set to 30, the entry is dated 31
            // days ago, so it must be purged.
            string old = DateTime.Now.AddDays(-int.Parse(Program.GetSetting("SystemLog")) - 1).ToString("yyyy-MM-dd HH:mm:ss");
            Program.Execute(Program.Name, "INSERT INTO VisitorLog (UserName, LogDate, LogType, LogDesc) VALUES ('admin', '" + old + "', 1, N'old')");
            // These two fresh entries are the only rows the grid should keep once the old one is
            // purged.
            new SystemLogBLL().LogIn();
            new SystemLogBLL().AddOperator("guard");
            using (var form = new frmSystemLog())
            {
                form.Show();
                var grid = Program.Field<SuperGridControl>(form, "superGridControl1").PrimaryGrid;
                Assert.Equal(2, grid.Rows.Count);
                var node4 = Program.Field<DevComponents.AdvTree.Node>(form, "node4");
                // RaiseNodeClick is non-public, so it is called through reflection to run the
                // handler a mouse click would.
                typeof(DevComponents.AdvTree.Node).GetMethod("RaiseNodeClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(node4, null);
                // Filtering hides the other rows rather than removing them, so only visible rows
                // are compared; Tag 4 is the AddOperator entry.
                Assert.Equal(new[] { 4 }, grid.Rows.Cast<GridRow>().Where(r => r.Visible).Select(r => Convert.ToInt32(r.Tag)).ToArray());
            }
        }

        [Fact]
        public void TheSystemLogOpensAgainFromTheMenuAfterItsExit()
        {
            Start(false);
            var main = new frmMain();
            try
            {
                main.Show();
                // The desk's camera timer is stopped, since no camera is present.
                Program.Field<System.Windows.Forms.Timer>(main.GetUI(), "TmrLoadCamera").Stop();   // no camera here
                var menu = Program.Field<ButtonItem>(main, "btnViewLog");
                menu.RaiseClick();
                // Exits through the form's own button, so the next menu click has to open the log
                // again.
                Program.Field<ButtonItem>(main.MdiChildren.OfType<frmSystemLog>().Single(), "btnExit").RaiseClick();
                string old = DateTime.Now.AddDays(-int.Parse(Program.GetSetting("SystemLog")) - 1).ToString("yyyy-MM-dd HH:mm:ss");
                Program.Execute(Program.Name, "INSERT INTO VisitorLog (UserName, LogDate, LogType, LogDesc) VALUES ('admin', '" + old + "', 1, N'old')");
                new SystemLogBLL().AddOperator("guard");
                menu.RaiseClick();
                // The first copy may still be an MDI child, so only the visible one is taken.
                var log = main.MdiChildren.OfType<frmSystemLog>().Single(f => f.Visible);
                var rows = Program.Field<SuperGridControl>(log, "superGridControl1").PrimaryGrid.Rows.Cast<GridRow>();
                Assert.Equal(new[] { 4 }, rows.Select(r => Convert.ToInt32(r.Tag)).ToArray());   // the new entry, the old one purged
            }
            finally
            {
                // Runs even when an assertion fails, so nothing from this main window outlives the
                // test.
                main.Dispose();
                new MainBLL().CloseCardUpload();
            }
        }

        [Fact]
        public void DoorPermissionsAreAddedChangedAndDeletedPerGroup()
        {
            Start(false);
            // Shows that the form can open with an empty Equipment table; Start() then recreates
            // the database with the seeded doors.
            using (var form = new frmPermission()) form.Show();   // opens with no doors listed
            Start();
            var bll = new PermissionBLL();
            Assert.True(bll.AddPermission("1号门", "全天", -1, null, 2));
            int id = bll.EquipmentEistByNameAndTeamID("1号门", 2);
            Assert.True(id >= 0);
            // GetPermission(2) afterwards still holds a single entry, with OpenTimes 5, so the
            // update changed the row instead of adding one.
            Assert.True(bll.UpdateEquipmentTeamByTeamID(id, "2号门", "全天", 5, DateTime.Now.AddDays(1), 2));
            Assert.Equal(5, bll.GetPermission(2).Single().OpenTimes);
            Assert.True(bll.DeleteEquipmentByAutoID(bll.GetPermission(2).Single().autoID));
            // With no rights left, GetPermission gives null, not an empty list.
            Assert.Null(bll.GetPermission(2));
            Assert.True(bll.UpdateTeamName("供应商", 2));
            // Index 1 holds group 2's name, matching the group − 1 order of the statistics.
            Assert.Equal("供应商", bll.GetTeamName()[1]);
        }

        [Fact]
        public void ADoorRightTickedInItsCheckBoxIsDeletedInGroupTwoAndInTheTemporaryGroup()
        {
            Start();
            var bll = new PermissionBLL();
            Assert.True(bll.AddPermission("1号门", "全天", -1, null, 2));
            Assert.True(bll.AddPermission("2号门", "全天", -1, null, 2));
            Assert.True(bll.AddPermission("1号门", "全天", -1, null, 5));
            using (var form = new frmPermission())
            {
                form.Show();
                var grid = Program.Field<SuperGridControl>(form, "superGridControl2");
                // The second tab is selected first, so that superGridControl2 is the grid on show
                // when it is clicked.
                Program.Field<SuperTabControl>(form, "superTabControl1").SelectedTab = Program.Field<SuperTabItem>(form, "superTabItem2");
                // Row 1, column 0, 8 pixels in: the check box of the second door.
                Program.Click(grid, 1, 0, 8);   // the check box of 2号门
                Program.Field<ButtonX>(form, "btnDelete2").PerformClick();
                Assert.Equal(new[] { "1号门" }, grid.PrimaryGrid.Rows.Cast<GridRow>().Select(r => r.Cells[0].Value));
            }
            using (var form = new frmTemporaryTeam())
            {
                form.Show();
                Program.Click(Program.Field<SuperGridControl>(form, "superGridControl1"), 0, 0, 8);
                Program.Field<ButtonX>(form, "btnDelete1").PerformClick();
                // frmTemporaryTeam deletes from group 5, the third right added above.
                Assert.Null(bll.GetPermission(5));
            }
        }

        [Fact]
        public void AnOperatorBelowLevelTwoOnlyViewsDoorPermissions()
        {
            Start();
            Assert.True(new PermissionBLL().AddPermission("1号门", "全天", -1, null, 1));
            // Lowered after login, so the form sees an operator below level two.
            CurrentUser.CurUser.TeamPms = 1;
            var shown = new List<string>();
            // The timer closes each message box and records its text; it is disposed in finally so
            // it stops ticking.
            var closer = Program.CloseMessageBoxes(shown);
            try
            {
                using (var form = new frmPermission())
                {
                    form.Show();
                    Assert.Equal(1, Program.Field<SuperGridControl>(form, "superGridControl1").PrimaryGrid.Rows.Count);
                    Assert.False(Program.Field<ButtonX>(form, "btnAdd1").Enabled);
                    Assert.False(Program.Field<ButtonX>(form, "btnDelete4").Enabled);
                    Assert.False(Program.Field<ButtonItem>(form, "btnSave").Enabled);
                }
                // WaitFor pumps the message loop, which lets the timer tick and catch the notice.
                Program.WaitFor(() => shown.Count == 1);   // the notice
            }
            finally { closer.Dispose(); }
        }

        [Fact]
        public void OperatorsAreAddedChangedAndDeletedAndADuplicateNameIsRefused()
        {
            Start(false);
            var users = new BLL.UserBLL();
            var guard = new Model.User { UserID = "guard", UserPsw = "1", PswQst = "", PswAsw = "", SettingPms = 0, TeamPms = 1, OperatorPms = 0 };
            Assert.Equal(CreateOperatorEnum.Success, users.AddOperator(guard));
            // Adding the same UserID a second time is refused with Exist.
            Assert.Equal(CreateOperatorEnum.Exist, users.AddOperator(guard));
            // Reloaded to get the AutoID that the change and the delete need; stored IDs are
            // trimmed before comparing.
            guard = users.GetUser().Single(u => u.UserID.Trim() == "guard");
            Assert.Equal(1, guard.TeamPms);
            guard.TeamPms = 2;
            Assert.Equal(ChangeOperatorEnum.Success, users.ChangeOperator(guard));
            Assert.Equal(2, users.GetCurrentUser("guard", "1").TeamPms);
            // Renaming to an existing operator is refused, and guard keeps its AutoID, so the
            // delete removes guard.
            guard.UserID = "admin";
            Assert.Equal(ChangeOperatorEnum.Exist, users.ChangeOperator(guard));
            Assert.True(users.DeleteOperator(guard.AutoID));
        }

        [Fact]
        public void VisitorsAndVisitRecordsAreFoundByNameAndDate()
        {
            Start(false);
            AddVisit("2026-01-05");
            var visitors = new VisitorBLL().GetVisitorByName("张三", null, "", new DateTime(2026, 1, 1), new DateTime(2026, 1, 31));
            Assert.Equal("张三", visitors.Single().Name.Trim());
            // The same name outside the date range gives an empty list.
            Assert.Empty(new VisitorBLL().GetVisitorByName("张三", null, "", new DateTime(2026, 2, 1), new DateTime(2026, 2, 28)));
            var visit = new StatementBLL().GetVisitTimesByName("张三", "", null, new DateTime(2026, 1, 1), new DateTime(2026, 1, 31)).Single();
            visit.VisitorEmplName = "王五";
            new StatementBLL().updateVisitTimes(visit);
            // The write-back goes through the visit's autoID, 1 here.
            Assert.Equal("王五", Program.Execute(Program.Name, "select VisitorEmplName from VisitTimes where autoID=1").ToString().Trim());
        }

        [Fact]
        public void StatementOpensOnTheWholeOfToday()
        {
            Start(false);
            // A visit at 00:30 can only be listed if the preset covers today from midnight.
            AddVisit(DateTime.Today.ToString("yyyy-MM-dd"), "00:30:00");
            using (var form = new frmStatement())
            {
                form.Show();   // its load lists the 本日 preset, whose time inputs are empty
                Assert.Single(Program.Field<SuperGridControl>(form, "sgRecord").PrimaryGrid.Rows);
            }
        }

        [Fact]
        public void LostCardsListVisitorsWithCardsNotReturned()
        {
            Start(false);
            AddVisit(DateTime.Today.ToString("yyyy-MM-dd"));
            var bll = new LostCardBLL();
            var visitor = bll.GetLostCardVisitor().Single();
            var card = bll.GetLostCardByVisitorID(visitor.ID).Single();
            // Setting the leave time marks the card as returned, after which the lost-card list is
            // null, not empty.
            Assert.True(bll.UpdateCardLeaveTime(card));
            Assert.Null(bll.GetLostCardVisitor());
        }

        [Fact]
        public void TheCardsOfAVisitShowUnderItAndOneOfThemIsReportedLost()
        {
            Start(false);
            AddVisit("2026-01-05");
            // A second card on the same visit.
            Program.Execute(Program.Name, "INSERT INTO VisitorCards (CardData, CardCode, VisitTimesID, VisitorID, RegistrationTime, Team) VALUES ('654321', '0000654321', 1, 1, '2026-01-05 09:00:00', 2)");
            using (var form = new frmStatement())
            {
                form.Show();
                Program.Field<DevComponents.Editors.DateTimeAdv.DateTimeInput>(form, "dateTimeDayBegin").Value = new DateTime(2026, 1, 1);
                Program.Field<DevComponents.Editors.DateTimeAdv.DateTimeInput>(form, "dateTimeDayEnd").Value = new DateTime(2026, 1, 31);
                Program.Field<ButtonItem>(form, "btnSearch").RaiseClick();
                var grid = Program.Field<SuperGridControl>(form, "sgRecord");
                // Clicking 8 pixels into the first cell hits the visit's tree button and opens its
                // card panel.
                Program.Click(grid, 0, 0, 8);   // the visit's tree button
                var view = (System.Windows.Forms.DataGridView)grid.Controls[0];
                Assert.Equal(new[] { "张三", "", "123456", "654321" }, view.Rows.Cast<System.Windows.Forms.DataGridViewRow>().Select(r => Convert.ToString(r.Cells[0].Value).Trim()));   // the card panel's header, its cards

                // a card number and "not yet left" together: the card of that number was returned
                Program.Execute(Program.Name, "UPDATE VisitorCards SET LeaveTime = '2026-01-05 10:00:00' WHERE CardData = '123456'");
                Program.Field<System.Windows.Forms.TextBox>(form, "txtCardID").Text = "123456";
                Program.Field<System.Windows.Forms.CheckBox>(form, "ChkShowOnlyEntry").Checked = true;
                Program.Field<ButtonItem>(form, "btnSearch").RaiseClick();
                // The single row is hidden, not removed.
                Assert.False(grid.PrimaryGrid.Rows.Cast<GridRow>().Single().Visible);
            }
            // Both cards are unreturned again for the lost-card form.
            Program.Execute(Program.Name, "UPDATE VisitorCards SET LeaveTime = NULL");
            // Answers Yes to any confirmation that frmLostCard asks for.
            var answerer = Program.CloseMessageBoxes(new List<string>(), System.Windows.Forms.DialogResult.Yes);
            try
            {
                // frmLostCard is given a desk that has a main window as its MDI parent.
                using (var main = new frmMain())
                using (var desk = new frmMainUI { MdiParent = main })
                using (var form = new frmLostCard(desk))
                {
                    form.Show();
                    var grid = Program.Field<SuperGridControl>(form, "superGridControl1");
                    Program.Click(grid, 0, 0, 8);
                    // Row 3, column 1, 30 pixels in, selects 654321 after the visitor has been
                    // expanded.
                    Program.Click(grid, 3, 1, 30);   // the second card
                    Program.Field<ButtonItem>(form, "btnLostCard").RaiseClick();
                    // The reported card drops out of the unreturned list, leaving 123456.
                    Assert.Equal("123456", new LostCardBLL().GetLostCardByVisitorID(1).Single().CardID.Trim());
                }
            }
            finally { answerer.Dispose(); }
        }

        [Fact]
        public void WantedListIsDownloadedFromTheConfiguredSite()
        {
            Start(false);
            Process site = null;
            string dll = Path.Combine(Program.Root, "stubs", "WantedSite", "bin", "Debug", "net10.0", "WantedSite.dll");
            try
            {
                // A site already listening on 18082 is reused; only a process started here is
                // killed in finally.
                if (!Listening(18082))
                {
                    site = Process.Start(new ProcessStartInfo("dotnet", "\"" + dll + "\" \"" + Path.Combine(Program.Root, "stubs", "WantedSite", "settings.json") + "\"") { UseShellExecute = false, RedirectStandardOutput = true });
                    Program.WaitFor(() => Listening(18082));
                }
                Assert.Equal("http://127.0.0.1:18082", Program.GetSetting("WantedSite"));
                Assert.Equal(4, new WantedBLL().GetAllWanted().Length);   // two pages of the first list, one of the second
                var stored = new WantedBLL().GetAllWantedBySQL();
                Assert.Equal("510104198507120022", stored.Single(w => w.Name.Trim() == "李某乙").IDnumber.Trim());
            }
            finally
            {
                if (site != null) site.Kill();
            }
        }

        [Fact]
        public void BlacklistIsExportedToExcelAndImportedBack()
        {
            Start(false);
            string path = Path.Combine(Program.Folder, "wanted.xls");
            var panel = new GridPanel();
            // The cells follow the order of the exported sheet's columns.
            panel.Rows.Add(new GridRow("张某甲", "男", "普通话", "1980年5月1日", "110101198005010011", "175厘米", "2013年3月1日", "北京市东城区", "左眉有疤"));
            var bll = new WantedBLL();
            bll.SaveWanted(path, panel);
            Assert.Equal("110101198005010011", bll.GetAllWantedByExcel(path).Single().IDnumber);
            // After the save and the read, the database also holds exactly this entry.
            Assert.Equal("张某甲", bll.GetAllWantedBySQL().Single().Name.Trim());

            // a sheet whose row leaves the later cells blank
            var book = new NPOI.HSSF.UserModel.HSSFWorkbook();
            var sheet = book.CreateSheet();
            sheet.CreateRow(0).CreateCell(0).SetCellValue("姓名");
            sheet.CreateRow(1).CreateCell(0).SetCellValue("张某乙");
            using (var file = File.Create(path)) book.Write(file);
            // Cells that are missing come back as an empty string, not null.
            Assert.Equal("", bll.GetAllWantedByExcel(path).Single().IDnumber);
        }

        static bool Listening(int port)
        {
            // Any failure to connect, whatever the exception, counts as not listening.
            try { using (new System.Net.Sockets.TcpClient("127.0.0.1", port)) return true; }
            catch { return false; }
        }

        [Fact]
        public void ABackupSetIsChosenAndRestored()
        {
            Start(false);
            string path = Path.Combine(Program.Folder, "backup.bak");
            // Deleted first, so sets left by an earlier run do not add to the count.
            File.Delete(path);
            var bll = new BeginBLL();
            bll.SaveSqlDataBase(path);
            Program.Execute(Program.Name, "INSERT INTO TimePiece (TimePieceName) VALUES (N'全天')");
            bll.SaveSqlDataBase(path);
            // The first set has an empty TimePiece and the second holds 全天.
            Assert.Equal(2, bll.GetRecoverList(path).Length);
            // Position 1 restores the first set, so the count of TimePiece rows is 0.
            bll.RestoreSqlDataBase(path, 1);
            // Cleared so the query does not reuse connections opened before the restore.
            System.Data.SqlClient.SqlConnection.ClearAllPools();
            Assert.Equal(0, Convert.ToInt32(Program.Execute(Program.Name, "select count(*) from TimePiece")));
        }
    }
}

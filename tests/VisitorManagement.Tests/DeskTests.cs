/*
 * Drives the visitor desk's business classes and forms against a fresh database and a devices XML
 * file that the FCardCDrive layer reads and writes. Every test starts with PrepareDesk, which
 * seeds the database, logs in as admin and points ConnectMain.DevicesFile at a new copy of that
 * file. Cards are written to the controllers in the background, so tests poll with Program.WaitFor
 * until a Card element appears or disappears under Controller and MainBLL.UploadCardlist is empty.
 * Most tests end with CloseCardUpload. Form tests reach private controls and methods by name and
 * collect message boxes through Program.CloseMessageBoxes.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.SuperGrid;
using FCardCDrive;
using Microsoft.Reporting.WinForms;
using VisitorManagement.Model;
using Xunit;

namespace VisitorManagement.Tests
{
    /// <summary>The registration desk on its devices: the ID-card reader, the card issuer and the door controllers.</summary>
    public class DeskTests
    {
        /// <summary>A fresh database with the doors and time piece Card3500.sql seeds, and a door right for group 1 on
        /// its first door; the devices file the program ships, its card 0012D687 on the issuer, its controller online or not.</summary>
        static string PrepareDesk(bool online)
        {
            // The order matters: the database must exist before CheckExist runs, and admin must be
            // the current user before AddPermission is called.
            Program.CreateDatabase();
            new BeginBLL().CheckExist();
            CurrentUser.CurUser = new BLL.UserBLL().GetCurrentUser("admin", "123456");
            // The right is for group 1 on 1号门 and runs out tomorrow; the assertion requires
            // AddPermission to accept it.
            Assert.True(new PermissionBLL().AddPermission("1号门", "全天", 0, DateTime.Now.AddDays(1), 1));
            string file = Path.Combine(Program.Folder, "Devices.xml");
            var devices = XDocument.Load(Path.Combine(Program.Root, "stubs", "FCardCDrive", "Devices.xml"));
            // Online decides whether the controller in the file answers; the retry test starts
            // with false.
            devices.Root.Element("Controller").SetAttributeValue("Online", online ? "true" : "false");
            SaveDevices(devices, file);
            ConnectMain.DevicesFile = file;
            return file;
        }

        /// <summary>Writes the devices file aside and swaps it in, as the controller stand-in does, since a read of it may be under way.</summary>
        static void SaveDevices(XDocument devices, string file)
        {
            devices.Save(file + ".new");
            // File.Replace needs an existing target, so the first save moves the new file into
            // place instead.
            if (File.Exists(file)) File.Replace(file + ".new", file, null);
            else File.Move(file + ".new", file);
        }

        /// <summary>
        /// 1234567 is the decimal form of 0x12D687, the card number IssueCard passes; the second
        /// card of the card-limit test is 1234568, the decimal form of 0x12D688. A null result
        /// means the controller holds no such card.
        /// </summary>
        static XElement HeldCard(string file, string number = "1234567") =>
            XDocument.Load(file).Root.Element("Controller").Elements("Card").FirstOrDefault(c => (string)c.Attribute("Number") == number);

        static CardReaderEnum IssueCard(MainBLL bll, int team)
        {
            var visitor = new Visitor { Name = "李四", Gender = "男", Age = 30, CardClass = "二代身份证", CardID = "110101199401010011", Team = team, VisitTime = DateTime.Now, VisitTimes = 1 };
            // AddVisitorReturnVisitTimes fills in the visitor through ref, and the visit it
            // returns is then used to issue the card.
            var visit = bll.AddVisitorReturnVisitTimes(ref visitor);
            return bll.AddCard(visitor, visit, team, 0x12D687);
        }

        [Fact]
        public void ACardIssuedForAGroupIsWrittenToTheControllersOfTheGroup()
        {
            string file = PrepareDesk(true);
            var bll = new MainBLL();
            try
            {
                // Group 2 has no door right, so the card is refused with NotEmplInTeam and nothing
                // is written.
                Assert.Equal(CardReaderEnum.NotEmplInTeam, IssueCard(bll, 2));
                Assert.Equal(CardReaderEnum.Succeed, IssueCard(bll, 1));
                // Waiting on both conditions means the card is on the controller and the upload
                // queue has drained.
                Program.WaitFor(() => HeldCard(file) != null && MainBLL.UploadCardlist.Count == 0);
                Assert.Equal("1", (string)HeldCard(file).Attribute("Doors"));
                Assert.Equal("1,0,0,0", (string)HeldCard(file).Attribute("TimeGroups"));   // the door's time piece
                Assert.True(DateTime.Parse((string)HeldCard(file).Attribute("Expiry"), CultureInfo.InvariantCulture) > DateTime.Now);
                // CardState 1 marks the card as written; issuing the same card again is refused
                // with CardUsing.
                Assert.Equal("1", Program.Execute(Program.Name, "select CardState from VisitorCardState").ToString());
                Assert.Equal(CardReaderEnum.CardUsing, IssueCard(bll, 1));
            }
            finally { bll.CloseCardUpload(); }
        }

        [Fact]
        public void ACardIssuedAtASecondDeskIsWrittenWithItsDoorsTimePiece()
        {
            string file = PrepareDesk(true);
            // A second time piece is added and every door group is moved to it, so the card must
            // carry 2 instead of the seeded 1.
            Program.Execute(Program.Name, "INSERT INTO TimePiece (TimePieceName) VALUES (N'夜班')");
            Program.Execute(Program.Name, "UPDATE EquipmentTeam SET TimePieceID = 2");
            var first = new MainBLL();
            try
            {
                // The card goes through a MainBLL other than first, and the controller still gets
                // the time piece now in the database.
                Assert.Equal(CardReaderEnum.Succeed, IssueCard(new MainBLL(), 1));
                Program.WaitFor(() => HeldCard(file) != null && MainBLL.UploadCardlist.Count == 0);
                Assert.Equal("2,0,0,0", (string)HeldCard(file).Attribute("TimeGroups"));
            }
            finally { first.CloseCardUpload(); }
        }

        [Fact]
        public void AWriteToAControllerOutOfReachIsRetriedUntilItAnswers()
        {
            // Starting offline makes the first write to the controller fail.
            string file = PrepareDesk(false);
            var bll = new MainBLL();
            try
            {
                Assert.Equal(CardReaderEnum.Succeed, IssueCard(bll, 1));
                Program.WaitFor(() => new CardStateBLL().GetCardStates().Any(c => c.State == 4));   // listed by frmCardState as a port error
                // State 4 appears while the controller is out of reach, and no card has reached it
                // yet.
                Assert.Null(HeldCard(file));
                var doc = XDocument.Load(file);
                doc.Root.Element("Controller").SetAttributeValue("Online", "true");
                // Bringing the controller online is enough: the test makes no new call, and the
                // state turns to 1 once a later attempt succeeds.
                SaveDevices(doc, file);
                Program.WaitFor(() => Program.Execute(Program.Name, "select CardState from VisitorCardState").ToString() == "1");
                Assert.NotNull(HeldCard(file));
            }
            finally { bll.CloseCardUpload(); }
        }

        [Fact]
        public void ADestroyedCardIsTakenBackAndDeletedFromItsControllers()
        {
            string file = PrepareDesk(true);
            var bll = new MainBLL();
            try
            {
                Assert.Equal(CardReaderEnum.Succeed, IssueCard(bll, 1));
                Program.WaitFor(() => HeldCard(file) != null && MainBLL.UploadCardlist.Count == 0);
                Visitor visitor = null;
                VisitorManagement.Model.Card card = null;
                VisitTimes times = null;
                var cards = new CardBLL();
                // UnpinlessCard looks up the card and fills the visitor, card and visit through
                // ref; LoseCard then needs all three.
                Assert.Equal(CardReaderEnum.Succeed, cards.UnpinlessCard(0x12D687, ref visitor, ref card, ref times));
                Assert.True(cards.LoseCard(card.CardID, card.ID, visitor.ID));
                Program.WaitFor(() => HeldCard(file) == null && MainBLL.UploadCardlist.Count == 0);
                // After LoseCard, the card is gone from the controller and unknown to the system.
                Assert.Equal(CardReaderEnum.IsNotTheSystemCard, cards.UnpinlessCard(0x12D687, ref visitor, ref card, ref times));
                Assert.Equal(CardReaderEnum.Succeed, IssueCard(bll, 1));   // the card taken back is issued again
                Program.WaitFor(() => HeldCard(file) != null && MainBLL.UploadCardlist.Count == 0);
            }
            finally { bll.CloseCardUpload(); }
        }

        /// <summary>A card issued for group 1, held by its controller, whose door right has just run out.</summary>
        static void IssueExpiredCard(MainBLL bll, string file)
        {
            Assert.Equal(CardReaderEnum.Succeed, IssueCard(bll, 1));
            Program.WaitFor(() => HeldCard(file) != null && MainBLL.UploadCardlist.Count == 0);
            // PermitTime is stored as an OLE Automation date. The invariant culture keeps a dot as
            // the decimal separator on any machine locale. One minute in the past makes the right
            // expired while the card is still held.
            Program.Execute(Program.Name, "update EmplOfEqupt set PermitTime=" + DateTime.Now.AddMinutes(-1).ToOADate().ToString(CultureInfo.InvariantCulture));
        }

        [Fact]
        public void AnExpiredCardIsListedAndReportedLostFromItsControllers()
        {
            string file = PrepareDesk(true);
            var bll = new MainBLL();
            try
            {
                IssueExpiredCard(bll, file);
                // frmDueCard is given a desk that sits in a frmMain; the using blocks dispose all
                // three forms.
                using (var main = new frmMain())
                using (var desk = new frmMainUI { MdiParent = main })
                using (var due = new frmDueCard(desk))
                {
                    due.Show();
                    var grid = Program.Field<SuperGridControl>(due, "superGridControl1");
                    // The list fills in the background; its one row is the expired card.
                    Program.WaitFor(() => grid.PrimaryGrid.Rows.Count == 1);
                    ((DataGridView)grid.Controls[0]).Rows[0].Selected = true;   // the row chosen
                    // The click acts on the row selected just before it.
                    Program.Field<ButtonItem>(due, "btnLostCard").RaiseClick();
                    Program.WaitFor(() => HeldCard(file) == null && MainBLL.UploadCardlist.Count == 0);
                    // The card leaves the list as well as the controller.
                    Assert.Equal(0, grid.PrimaryGrid.Rows.Count);
                    Assert.Equal("2", Program.Execute(Program.Name, "select CardStatus from CardList").ToString());   // lost
                }
            }
            finally { bll.CloseCardUpload(); }
        }

        [Fact]
        public void WithAutomaticLossSetTheDeskReportsAnExpiredCardLostByItself()
        {
            string file = PrepareDesk(true);
            var bll = new MainBLL();
            // CardAutoDelete set to 1 turns on automatic loss; the finally block sets it back to 0
            // for later tests.
            Program.SetSetting("CardAutoDelete", "1");
            VisitorHelper.SqlCanRun = true;   // as the login sets it
            try
            {
                IssueExpiredCard(bll, file);
                using (var main = new frmMain())
                using (var desk = new frmMainUI { MdiParent = main })
                {
                    // The private timer handler is invoked directly, so the test does not wait for
                    // the timer's interval.
                    typeof(frmMainUI).GetMethod("TmrCheckExpiredCard_Tick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(desk, new object[] { null, EventArgs.Empty });
                    Program.WaitFor(() => HeldCard(file) == null && MainBLL.UploadCardlist.Count == 0);
                    Assert.Equal("0", Program.Execute(Program.Name, "select CardStatus from CardList").ToString());   // CardBLL.LoseCard's status
                    // The automatic loss also closes the visit: no VisitorCards row is left
                    // without a LeaveTime.
                    Assert.Equal(0, Convert.ToInt32(Program.Execute(Program.Name, "select count(*) from VisitorCards where LeaveTime is null")));
                }
            }
            finally { Program.SetSetting("CardAutoDelete", "0"); bll.CloseCardUpload(); }
        }

        [Fact]
        public void TheTemporaryGroupOffersOnlyTheDoorsItLacks()
        {
            PrepareDesk(true);
            // Group 5 gets a right on 2号门, so the door list for the temporary group offers every
            // door but that one.
            Assert.True(new PermissionBLL().AddPermission("2号门", "全天", 0, null, 5));
            using (var team = new frmTemporaryTeam())
            {
                team.Show();
                var doors = Program.Field<ComboBox>(team, "cmbEquipment1");
                Assert.Equal(new[] { "1号门", "3号门", "4号门" }, doors.Items.Cast<object>().Select(o => o.ToString().Trim()));
                // A door that has been given a right is removed from the list.
                Program.Field<ButtonX>(team, "btnAdd1").PerformClick();   // a right on 1号门
                Assert.Equal(new[] { "3号门", "4号门" }, doors.Items.Cast<object>().Select(o => o.ToString().Trim()));
                var shown = new List<string>();
                var closer = Program.CloseMessageBoxes(shown);
                try
                {
                    // The text is not a number, so btnAdd1 shows the message and adds nothing; the
                    // list keeps its two doors.
                    Program.Field<ComboBox>(team, "cmbOpenTimes1").Text = "两次";   // typed, not chosen
                    Program.Field<ButtonX>(team, "btnAdd1").PerformClick();
                    Assert.Equal(new[] { "请输入正确的数字" }, shown);
                    Assert.Equal(2, doors.Items.Count);
                }
                finally { closer.Dispose(); }
            }
        }

        [Fact]
        public void AfterARegistrationEndsAtTheCardLimitTheNextOneIssuesCardsAsTheFirstDid()
        {
            string file = PrepareDesk(true);
            // The settings file is saved here and written back in finally, since the test changes
            // MaxCard.
            string saved = File.ReadAllText(Program.SettingPath);
            Program.SetSetting("MaxCard", "1");
            var shown = new List<string>();
            var closer = Program.CloseMessageBoxes(shown);
            // Besides closing message boxes, the timer closes any FrmVisitorInfo that opens.
            closer.Tick += (s, e) => { foreach (var f in Application.OpenForms.OfType<FrmVisitorInfo>().ToList()) f.Close(); };
            var main = new frmMain();
            try
            {
                main.Show();
                var desk = main.GetUI();
                Program.Field<Timer>(desk, "TmrLoadCamera").Stop();   // no camera here
                // Each pass puts a different card on the reader. With MaxCard at 1, each
                // registration ends after its one card.
                foreach (string card in new[] { "0012D687", "0012D688" })
                {
                    var devices = XDocument.Load(file);
                    // The Reader's Card attribute decides which card the issuer reports for this
                    // pass.
                    devices.Root.Element("Reader").SetAttributeValue("Card", card);
                    SaveDevices(devices, file);
                    desk.btnCheckIn_Click(null, EventArgs.Empty);
                    Program.WaitFor(() => !VisitorHelper.IsComplete);   // the issuer found, the registration open
                    desk.btn2ndIDCard.PerformClick();
                    Assert.True(Program.Field<ButtonX>(desk, "btnTeam1").Enabled);
                    Program.Field<ButtonX>(desk, "btnTeam1").PerformClick();
                    Program.WaitFor(() => VisitorHelper.IsComplete);   // the one card allowed ends it
                    System.Threading.Thread.Sleep(1000);   // a visit's photo is named after the second of its registration
                }
                // The second card is 1234568; the first must still be held, and each pass showed
                // one success message.
                Program.WaitFor(() => HeldCard(file, "1234568") != null && MainBLL.UploadCardlist.Count == 0);
                Assert.NotNull(HeldCard(file));
                Assert.Equal(new[] { "发卡成功。", "发卡成功。" }, shown);
            }
            finally
            {
                closer.Dispose();
                main.Dispose();
                File.WriteAllText(Program.SettingPath, saved);
                new MainBLL().CloseCardUpload();
            }
        }

        [Fact]
        public void TheSlipIsLaidOutOnEitherPaper()
        {
            PrepareDesk(true);
            var shown = new List<string>();   // a message box here would mean the layout refused a parameter
            var closer = Program.CloseMessageBoxes(shown);
            try
            {
                using (var desk = new frmMainUI())
                {
                    var sizes = new List<string>();
                    object slip = typeof(frmMainUI).GetField("mPVisitor", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(desk);
                    // VisitorPhoto is set on the private slip object before either paper is laid
                    // out.
                    slip.GetType().GetProperty("VisitorPhoto").SetValue(slip, Path.Combine(Program.Folder, "NoPic.bmp"));   // the face photo taken
                    foreach (string paper in new[] { "B7", "72mm" })
                    {
                        // The paper is set through the private field, and GetReport builds the
                        // layout for it.
                        typeof(frmMainUI).GetField("mPrintPaper", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(desk, paper);
                        var report = (LocalReport)typeof(frmMainUI).GetMethod("GetReport", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(desk, null);
                        var page = new MemoryStream();
                        Warning[] warnings;
                        // Every stream the renderer asks for goes to the same MemoryStream; a
                        // non-empty stream shows that a page was rendered.
                        report.Render("Image", null, (n, x, en, m, w) => page, out warnings);
                        // PaperSize is measured in hundredths of an inch, so 346 is about 88 mm.
                        var size = report.GetDefaultPageSettings().PaperSize;
                        sizes.Add(size.Width + "x" + size.Height);
                        Assert.True(page.Length > 0);
                    }
                    Assert.Equal(new[] { "346x492", "283x591" }, sizes);   // 88 x 125 mm and 72 x 150 mm
                }
                // Any message box shown is listed in the assertion's failure text.
                Assert.True(shown.Count == 0, string.Join("\n", shown));
            }
            finally { closer.Dispose(); new MainBLL().CloseCardUpload(); }   // the desk's connection to the devices
        }

        [Fact]
        public void SettingsAreSavedAndUsedAndTheICPasswordReachesTheIssuer()
        {
            string file = PrepareDesk(true);
            string saved = File.ReadAllText(Program.SettingPath);
            var shown = new List<string>();
            var closer = Program.CloseMessageBoxes(shown);
            var main = new frmMain();
            try
            {
                main.Show();
                Program.Field<Timer>(main.GetUI(), "TmrLoadCamera").Stop();   // no camera here
                using (var setting = new frmSetting(main))
                {
                    setting.Show();
                    // The panel becomes visible once the issuer has answered; the settings are
                    // changed only after that.
                    Program.WaitFor(() => Program.Field<Control>(setting, "sgReaderLockCard").Visible);   // the issuer answered the search
                    Program.Field<ComboBox>(setting, "cmbCardNum").SelectedIndex = 4;
                    Program.Field<ComboBox>(setting, "cmbDay").SelectedIndex = 30;
                    Program.Field<TextBox>(setting, "txtTitle").Text = "东门访客登记";
                    Program.Field<DevComponents.DotNetBar.Controls.SwitchButton>(setting, "sbutCardAutoDelete").Value = true;
                    Program.Field<DevComponents.DotNetBar.Controls.CheckBoxX>(setting, "chkPaper_72mm").Checked = true;
                    Program.Field<DevComponents.DotNetBar.Controls.SwitchButton>(setting, "sButICCheckUse").Value = true;
                    Program.Field<TextBox>(setting, "TxtICCheckSectionPWD").Text = "A1B2C3D4E5F6";
                    Program.Field<ComboBox>(setting, "CmbICCheckPWDType").SelectedIndex = 1;
                    // The save is done once a message has been shown and the form has hidden
                    // itself.
                    Program.Field<ButtonX>(setting, "btnSave").PerformClick();
                    Program.WaitFor(() => shown.Count > 0 && !setting.Visible);
                }
                Assert.Equal(new[] { "发卡器参数设置完毕！" }, shown);
                // The IC check settings, the password among them, reach the issuer through the
                // devices file.
                Assert.Equal("True,4,1,A1B2C3D4E5F6,2,False,0,0,", (string)XDocument.Load(file).Root.Element("Reader").Attribute("ICCheck"));
                // cmbCardNum index 4 is saved as 5 and cmbDay index 30 as 60. The desk's own card
                // limit follows at once, and the caption takes the new title.
                Assert.Equal("5", Program.GetSetting("MaxCard"));
                Assert.Equal("60", Program.GetSetting("SystemLog"));
                Assert.Equal("1", Program.GetSetting("CardAutoDelete"));
                Assert.Equal("72mm", Program.GetSetting("PrintPaper"));
                Assert.StartsWith("True,4,A1B2C3D4E5F6,0,1,", Program.GetSetting("ReaderCardLock"));
                Assert.Equal(5, Program.Field<int>(main.GetUI(), "Cards"));   // the desk's card limit
                Assert.Equal("东门访客登记", Program.Field<Label>(main, "LblCaption").Text);
            }
            finally
            {
                closer.Dispose();
                main.Dispose();   // with the desk and its timers, which would still query the database
                File.WriteAllText(Program.SettingPath, saved);
                new MainBLL().CloseCardUpload();
            }
        }

        [Fact]
        public void AVisitorRegisteredFromAnIDCardIsFoundAgainOnTheNextVisit()
        {
            PrepareDesk(true);
            var bll = new MainBLL();
            // The timer closes any FrmVisitorInfo within about 100 ms and is disposed in finally.
            var closer = new Timer { Interval = 100 };
            closer.Tick += (s, e) => { foreach (var f in Application.OpenForms.OfType<FrmVisitorInfo>().ToList()) f.Close(); };
            closer.Start();
            try
            {
                for (int visit = 1; visit <= 2; visit++)
                {
                    Visitor visitor = null;
                    VisitTimes times = null;
                    System.Drawing.Bitmap photo;
                    // Each visit gets a different time, one minute apart. The reader returns the
                    // same holder both times, so VisitTimes counts 1, then 2.
                    Assert.Equal(IDCardReader.Succeed, bll.AddVisitorBySecondGenerationIDCardReader(ref visitor, ref times, DateTime.Now.AddMinutes(visit), out photo));
                    Assert.Equal("张三", visitor.Name);
                    Assert.Equal("男", visitor.Gender);
                    Assert.Equal(visit, visitor.VisitTimes);
                    Assert.True(File.Exists(visitor.Photo));
                }
                // Both visits share one Visitor row.
                Assert.Equal(1, Convert.ToInt32(Program.Execute(Program.Name, "select count(*) from Visitor where IDNumber='110101198503120018'")));

                // a card whose holder turns 30 tomorrow
                string card = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IDCard-birthday.txt");
                // The birthday is tomorrow's date thirty years back, so the holder's thirtieth
                // birthday has not yet been reached and the age is 29. SDTAPI_CARD points the
                // reader at this file and is cleared in finally.
                File.WriteAllText(card, "Name=王五\nSex=男\nFolk=汉\nBirthday=" + DateTime.Today.AddDays(1).AddYears(-30).ToString("yyyyMMdd") +
                    "\nCode=110101199601010033\nAddress=北京市东城区2号\nAgency=北京市公安局东城分局\nStart=20150101\nEnd=20350101\nPhoto=IDPhoto.bmp\n");
                Environment.SetEnvironmentVariable("SDTAPI_CARD", card);
                Visitor holder = null;
                VisitTimes holderTimes = null;
                System.Drawing.Bitmap holderPhoto;
                Assert.Equal(IDCardReader.Succeed, bll.AddVisitorBySecondGenerationIDCardReader(ref holder, ref holderTimes, DateTime.Now.AddMinutes(7), out holderPhoto));
                Assert.Equal(29, holder.Age);
            }
            finally { Environment.SetEnvironmentVariable("SDTAPI_CARD", null); closer.Dispose(); bll.CloseCardUpload(); }
        }

        [Fact]
        public void ARecentVisitShowsItsPhotosAndDetails()
        {
            PrepareDesk(true);
            var bll = new MainBLL();
            var closer = new Timer { Interval = 100 };
            closer.Tick += (s, e) => { foreach (var f in Application.OpenForms.OfType<FrmVisitorInfo>().ToList()) f.Close(); };
            closer.Start();
            try
            {
                Visitor visitor = null;
                VisitTimes times = null;
                System.Drawing.Bitmap photo;
                Assert.Equal(IDCardReader.Succeed, bll.AddVisitorBySecondGenerationIDCardReader(ref visitor, ref times, DateTime.Now.AddMinutes(5), out photo));
                // GetVisitTimes includes the new visit, found by its AutoID.
                Assert.Contains(bll.GetVisitTimes(), v => v.AutoID == times.AutoID);   // among the recent visits the desk shows
                using (var picture = new frmPicture())
                {
                    // SetVisitorRegID loads the visit's name, ID number and card photo into the
                    // labels and the picture box.
                    picture.SetVisitorRegID(times.AutoID);
                    Assert.Equal("张三", Program.Field<Label>(picture, "labNameValue").Text);
                    Assert.Equal("110101198503120018", Program.Field<Label>(picture, "labCardIDValue").Text);
                    Assert.NotNull(Program.Field<PictureBox>(picture, "picCardPhoto").Image);
                }
            }
            finally { closer.Dispose(); bll.CloseCardUpload(); }
        }
    }
}

/*
 * Runs the visitor module's startup and maintenance work: checks that the database exists, creates
 * the visitor tables when missing and then upgrades their schema step by step from the stored
 * version number. It also replays pending card states, pushing card lists to, or deleting them
 * from, door equipment whose name matches the state row, and handles database save, restore and
 * automatic backup. Schema statements go through ExecuteCommand, which runs a whole list in one
 * transaction. The connection string, database name and settings XML come from helper classes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Xml.Linq;
using System.IO;

namespace VisitorManagement
{
    public class BeginBLL
    {
        BeginDAL dal = new BeginDAL();
        MainDAL mdal = new MainDAL();
        LostCardDAL ldal = new LostCardDAL();

        /// <summary>
        /// Keyed by the card state's autoID; Dictionary.Add throws ArgumentException if that key is
        /// already present on this instance.
        /// </summary>
        Dictionary<int, RetryCard> dtCard = new Dictionary<int, RetryCard>();

        internal bool CardUploading()
        {
            // Any non-null array, even an empty one, counts as pending.
            return dal.GetDefeatCard() != null;
        }

        internal void UploadCardState()
        {
            CardState[] css = dal.GetDefeatCard();
            if (css != null)
            {
                foreach (var cs in css)
                {
                    // DownOrDelete 1 writes the card to equipment; every other value deletes it.
                    if (cs.DownOrDelete == 1)
                        UploadContinuingCardState(cs);
                    else
                        DeleteContinuingCardState(cs);
                }
            }
        }

        private void DeleteContinuingCardState(CardState cs)
        {
            // No card or no equipment rows means nothing happens for this state.
            var card = dal.GetCardByCardID(cs.CardID);
            if (card != null)
            {
                EmplOfEqupt[] eqs = mdal.GetEmplOfEquptByCardData(Convert.ToInt64(card.CardID));
                if (eqs != null)
                {
                    foreach (var Eq in eqs)
                    {
                        int ai = cs.autoID;
                        // The trimmed equipment name must equal the stored EquptName exactly, case
                        // included.
                        if (mdal.GetEquptName(Eq.EquptID, Eq.OpenLock).Trim() == cs.EquptName)
                        {
                            Equipment equpt = mdal.GetEquipmentByEquptID(Eq.EquptID);
                            FCardCDrive.Connect.ConnectInfo ci = VisitorHelper.CreateDriveInfo(equpt);
                            var cards = VisitorHelper.CreatCards(card.CardID, Eq, equpt.EquptSN);

                            MainBLL.IO.WriteTime(ci, false);
                            // Desc carries the card state's autoID, the same key used in dtCard.
                            ci.Desc = ai.ToString();
                            // PermitTime is an OLE Automation date: the whole part counts days and
                            // the fraction is the time of day, so .5 is noon.
                            dtCard.Add(ai, new RetryCard(cards, DateTime.FromOADate(Eq.PermitTime)));
                            MainBLL.IO.DeleteCardList(ci, cards);
                        }
                    }
                }
            }
        }

        private void UploadContinuingCardState(CardState cs)
        {
            var card = dal.GetCardByCardID(cs.CardID);
            if (card == null)
                return;
            var eqs = mdal.GetEmplOfEquptByCardData(Convert.ToInt64(card.CardID));
            if (eqs == null)
                return;
            foreach (var Eq in eqs)
            {
                int ai = cs.autoID;
                if (mdal.GetEquptName(Eq.EquptID, Eq.OpenLock).Trim() == cs.EquptName)
                {
                    var equpt = mdal.GetEquipmentByEquptID(Eq.EquptID);
                    FCardCDrive.Connect.ConnectInfo ci = VisitorHelper.CreateDriveInfo(equpt);
                    var cards = VisitorHelper.CreatCards(card.CardID, Eq, equpt.EquptSN);

                    MainBLL.IO.WriteTime(ci, false);
                    ci.Desc = ai.ToString();
                    dtCard.Add(ai, new RetryCard(cards, DateTime.FromOADate(Eq.PermitTime)));

                    // A permit already expired marks the state by autoID through SetDefeatByAutoID
                    // instead of writing the card list.
                    if (dtCard[ai].PermitTime < DateTime.Now)
                        mdal.SetDefeatByAutoID(ai);
                    else
                        MainBLL.IO.WriteCardList(ci, cards);
                }
            }
        }

        public DataBaseEnum CheckExist()
        {
            // A null list, or one lacking DBName under a case-insensitive match, yields
            // NotExist3500 before any table checks.
            string[] dbs = dal.GetExistDataBase();

            if (dbs != null)
            {
                bool databaseMissing = true;
                foreach (string db in dbs)
                {
                    if (db.ToLower() == MySQLHelper.SqlHelper.DBName.ToLower())
                    {
                        databaseMissing = false; break;
                    }
                }
                if (databaseMissing)
                    return DataBaseEnum.NotExist3500;
            }
            else
                return DataBaseEnum.NotExist3500;

            // An existing visitor table is only upgraded; table creation runs only when it is
            // absent.
            if (dal.GetVisitorTable() != null)
            {
                TableStructureUpdate();
                return DataBaseEnum.ExistVisitor;
            }
            if (!ExecuteSqlFile())
                return DataBaseEnum.CreateDatabaseFailure;
            // Freshly created tables go through the same upgrade steps as an existing database;
            // exceptions from these steps are not caught here.
            TableStructureUpdate();
            return DataBaseEnum.Success;
        }

        private void TableStructureUpdate()
        {
            // Steps must run in ascending order because each passes iVer to the next; e.g. stored
            // version 2 skips steps 1 and 2, then runs 3 and 4 and ends at 4.
            int iVer = dal.GetVisitorSystemVer();
            CheckVisitorDB_1(ref iVer);
            CheckVisitorDB_2(ref iVer);
            CheckVisitorDB_3(ref iVer);
            CheckVisitorDB_4(ref iVer);
        }

        private void CheckVisitorDB_4(ref int iVer)
        {
            if (iVer >= 4)
                return;
            var sl = new ArrayList();

            // Step 4 makes Gender nvarchar(6) not null, adds Organisation to VisitTimes and fills
            // it with empty strings.
            sl.Add("alter table Visitor alter column Gender nvarchar(6) not null");
            sl.Add("ALTER TABLE [dbo].[VisitTimes] add  Organisation nvarchar(50) NULL");
            sl.Add("Update VisitTimes set  Organisation =''");
            // The version row is written in the same transaction as the schema changes, so a
            // failed statement rolls both back and the step is retried on the next start.
            sl.Add("Update  SystemInfo set SystemValue = '4' where SystemKey='VisitorVer' ");
            ExecuteCommand(sl);
            iVer = 4;
        }

        private void CheckVisitorDB_3(ref int iVer)
        {
            if (iVer >= 3)
                return;
            var sl = new ArrayList();

            // Step 3 widens VisitorCardState.EquptName, created as nvarchar(50), to nvarchar(200).
            sl.Add("ALTER TABLE [dbo].[VisitorCardState] alter COLUMN EquptName nvarchar(200) ");
            sl.Add("Update  SystemInfo set SystemValue = '3' where SystemKey='VisitorVer' ");
            ExecuteCommand(sl);
            iVer = 3;
        }

        private void CheckVisitorDB_2(ref int iVer)
        {
            if (iVer >= 2)
                return;
            var sl = new ArrayList();
            // Step 2 moves the columns step 1 added to Visitor over to VisitTimes; values held in
            // Visitor are dropped and the new columns start as empty strings.
            sl.Add("ALTER TABLE [dbo].[Visitor] drop COLUMN VisitorEmplName ,VisitorDesc ");
            sl.Add("ALTER TABLE [dbo].[VisitTimes] add  VisitorEmplName nvarchar(30) NULL,VisitorDesc nvarchar(100) NULL ");
            sl.Add("Update VisitTimes set  VisitorEmplName ='',VisitorDesc ='' ");
            sl.Add("Update  SystemInfo set SystemValue = '2' where SystemKey='VisitorVer' ");
            ExecuteCommand(sl);
            iVer = 2;
        }

        private void CheckVisitorDB_1(ref int iVer)
        {
            if (iVer >= 1)
                return;
            var sl = new ArrayList();
            // Step 1 adds the two columns as nullable and then fills them with empty strings.
            sl.Add("ALTER TABLE [dbo].[Visitor] add VisitorEmplName nvarchar(30) NULL,VisitorDesc nvarchar(100) NULL ");
            sl.Add("Update Visitor set  VisitorEmplName ='',VisitorDesc ='' ");
            sl.Add("Update  SystemInfo set SystemValue = '1' where SystemKey='VisitorVer' ");
            ExecuteCommand(sl);
            iVer = 1;
        }

        public bool ExecuteSqlFile()
        {

            // Tables are created before the foreign keys that join them. Equipment and Department
            // are not created in this list, so the statements referring to them need those tables
            // to exist already.
            var sl = new ArrayList();
            sl.Add(@"
CREATE TABLE [dbo].[Wanted](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[Name] [nvarchar](20) NOT NULL,
	[Accent] [nvarchar](100) NULL,
	[Gender] [nvarchar](5) NOT NULL,
	[Birthday] [nvarchar](50) NULL,
	[IDnumber] [nvarchar](20) NOT NULL,
	[High] [nvarchar](50) NULL,
	[WantedTime] [nvarchar](20) NULL,
	[WantedAddress] [nvarchar](200) NULL,
	[BodyTag] [nvarchar](500) NULL,
 CONSTRAINT [PK_Wanted_ID] PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
)
)
");
            sl.Add(@" 
CREATE TABLE [dbo].[VisitorTeam](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[TeamName] [nvarchar](20) NOT NULL,
 CONSTRAINT [PK_VisitorTeam_ID] PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
)
) ON [PRIMARY]

");
            // IDENTITY_INSERT allows the explicit autoIDs 1 to 5; the localisation updates below
            // target ids 1 and 5.
            sl.Add(@" 
SET IDENTITY_INSERT [dbo].[VisitorTeam] ON 

INSERT [dbo].[VisitorTeam] ([autoID], [TeamName]) VALUES (1, N'临时访客')
INSERT [dbo].[VisitorTeam] ([autoID], [TeamName]) VALUES (2, N'')
INSERT [dbo].[VisitorTeam] ([autoID], [TeamName]) VALUES (3, N'')
INSERT [dbo].[VisitorTeam] ([autoID], [TeamName]) VALUES (4, N'')
INSERT [dbo].[VisitorTeam] ([autoID], [TeamName]) VALUES (5, N'临时分组')
SET IDENTITY_INSERT [dbo].[VisitorTeam] OFF 

");

            sl.Add(@"
CREATE TABLE [dbo].[VisitorLog](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[UserName] [varchar](50) NOT NULL,
	[LogDate] [datetime] NOT NULL,
	[LogType] [int] NOT NULL,
	[LogDesc] [nvarchar](50) NOT NULL,
 CONSTRAINT [PK_VisitorLog_ID] PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
)
) ON [PRIMARY]

");
            sl.Add(@"
CREATE TABLE [dbo].[VisitorCardState](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[Name] [nvarchar](50) NOT NULL,
	[VisitorID] [int] NOT NULL,
	[CardData] [nvarchar](50) NOT NULL,
	[CardState] [int] NOT NULL,
	[DownOrDelete] [int] NOT NULL,
	[EquptName] [nvarchar](50) NOT NULL,
	[CardID] [int] NOT NULL,
	[BeginDate] [datetime] NOT NULL,
	[EndDate] [datetime] NULL,
 CONSTRAINT [PK_VisitorCardState_ID] PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
)
) ON [PRIMARY]

");
            sl.Add(@"
CREATE TABLE [dbo].[Visitor](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[Name] [nvarchar](20) NOT NULL,
	[Gender] [nvarchar](5) NOT NULL,
	[Age] [int] NOT NULL,
	[IDType] [nvarchar](20) NOT NULL,
	[IDNumber] [varchar](50) NOT NULL,
	[Team] [int] NOT NULL,
	[LastVisitTime] [datetime] NOT NULL,
	[VisitTimes] [int] NOT NULL,
	[Cards] [int] NOT NULL,
PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
)
) ON [PRIMARY]

");
            sl.Add(@"
CREATE TABLE [dbo].[EquipmentTeam](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[EquptID] [int] NOT NULL,
	[TimePieceID] [int] NOT NULL,
	[OpenTimes] [int] NOT NULL,
	[PermitTime] [float] NULL,
	[TeamID] [int] NOT NULL,
 CONSTRAINT [PK_EquipmentTeam_ID] PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
),
 CONSTRAINT [UQ_EquptID_TeamID] UNIQUE NONCLUSTERED 
(
	[EquptID] ASC,
	[TeamID] ASC
)
) ON [PRIMARY]

");
            sl.Add(@"
CREATE TABLE [dbo].[VisitTimes](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[VisitorID] [int] NOT NULL,
	[VisitTime] [datetime] NOT NULL,
	[Cards] [int] NOT NULL,
PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
)
) ON [PRIMARY]

");
            sl.Add(@"
CREATE TABLE [dbo].[VisitorCards](
	[autoID] [int] IDENTITY(1,1) NOT NULL,
	[CardData] [varchar](50) NOT NULL,
	[CardCode] [varchar](50) NOT NULL,
	[VisitTimesID] [int] NOT NULL,
	[VisitorID] [int] NOT NULL,
	[RegistrationTime] [datetime] NOT NULL,
	[LeaveTime] [datetime] NULL,
	[Team] [int] NOT NULL,
 CONSTRAINT [PK_VisitorCards_ID] PRIMARY KEY CLUSTERED 
(
	[autoID] ASC
)
) ON [PRIMARY]");
            sl.Add(@"
ALTER TABLE [dbo].[EquipmentTeam]  WITH CHECK ADD  CONSTRAINT [FK_Equipment_EquipmentTeam] FOREIGN KEY([EquptID])
REFERENCES [dbo].[Equipment] ([EquptID])
ON UPDATE CASCADE
ON DELETE CASCADE
");
            sl.Add(@"
ALTER TABLE [dbo].[EquipmentTeam]  WITH CHECK ADD  CONSTRAINT [FK_EquipmentTeam_VisitorTeam] FOREIGN KEY([TeamID])
REFERENCES [dbo].[VisitorTeam] ([autoID])");
            sl.Add(@"
ALTER TABLE [dbo].[Visitor]  WITH CHECK ADD CONSTRAINT [FK_Visitor_VisitorTeam]  FOREIGN KEY([Team])
REFERENCES [dbo].[VisitorTeam] ([autoID])");
            sl.Add(@"
ALTER TABLE [dbo].[VisitorCards]  WITH CHECK ADD  CONSTRAINT [FK_VisitorCards_Visitor] FOREIGN KEY([VisitorID])
REFERENCES [dbo].[Visitor] ([autoID])
");
            sl.Add(@"
ALTER TABLE [dbo].[VisitorCards]  WITH CHECK ADD  CONSTRAINT [FK_VisitorCards_VisitTimes] FOREIGN KEY([VisitTimesID])
REFERENCES [dbo].[VisitTimes] ([autoID])
");
            sl.Add(@"
ALTER TABLE [dbo].[VisitorCards]  WITH CHECK ADD  CONSTRAINT [FK_Team_VisitorTeam] FOREIGN KEY([Team])
REFERENCES [dbo].[VisitorTeam] ([autoID])
");
            sl.Add(@"
ALTER TABLE [dbo].[VisitTimes]  WITH CHECK ADD FOREIGN KEY([VisitorID])
REFERENCES [dbo].[Visitor] ([autoID])
");
            sl.Add("INSERT INTO Department values(0,'访客部门','访客部门','',1)");
            // For languages other than CHS the default Chinese names are replaced with translated
            // ones, with single quotes doubled for SQL literals, e.g. O'Neil becomes O''Neil.
            if (VisitorManagement.TOOL.I18N.areaLanguageShortName != "CHS")
            {
                sl.Add("Update Department set DeptNum = '" + VisitorManagement.TOOL.I18N.GetString("访客部门").Replace("'", "''") + "',DeptName='" + VisitorManagement.TOOL.I18N.GetString("访客部门").Replace("'", "''") + "' where DeptNum = '访客部门'");
                sl.Add("Update [VisitorTeam] set [TeamName] = '" + VisitorManagement.TOOL.I18N.GetString("临时访客").Replace("'", "''") + "' where [autoID] = 1");
                sl.Add("Update [VisitorTeam] set [TeamName] = '" + VisitorManagement.TOOL.I18N.GetString("临时分组").Replace("'", "''") + "' where [autoID] = 5");
            }
            // All statements share one transaction, so any failure rolls back every table, prints
            // the message and returns false.
            try
            {
                ExecuteCommand(sl);
            }
            catch (Exception ef)
            {
                Console.WriteLine(ef.Message); return false;
            }
            return true;
        }

        void ExecuteCommand(ArrayList varSqlList)
        {
            // Uses one connection and one transaction for the whole list, runs the statements in
            // list order, commits after the last and closes the connection in every case.
            OleDbConnection conn = new OleDbConnection(MySQLHelper.SqlHelper.strCon);
            conn.Open();
            OleDbTransaction tran = conn.BeginTransaction();
            OleDbCommand cmd = new OleDbCommand();
            cmd.Connection = conn;
            cmd.Transaction = tran;

            try
            {
                // Items are cast to string; a non-string item throws InvalidCastException, which
                // is also rolled back and rethrown.
                foreach (string command in varSqlList)
                {
                    cmd.CommandText = command;
                    cmd.ExecuteNonQuery();
                }
                tran.Commit();
            }
            catch (Exception ef)
            {
                // Rolling back undoes every earlier statement in the list before the exception
                // goes to the caller.
                tran.Rollback();
                throw ef;
            }
            finally
            {
                conn.Close();
            }
        }

        internal void SaveSqlDataBase(string path)
        {

            // An empty file is created first when none exists, before the DAL writes to that path.
            if (!File.Exists(path))
            {
                FileStream fs = File.Create(path); fs.Close(); fs.Dispose();
            }
            dal.SaveSqlDataBase(path);
        }

        internal void RestoreSqlDataBase(string path, int n)
        {
            dal.RestoreSqlDataBase(path, n);
        }

        /// <summary>
        /// Returns the DAL's array, or null when the DAL returns null or throws.
        /// </summary>
        public RecoverList[] GetRecoverList(string path)
        {
            try
            {
                var fl = dal.GetRecoverList(path);
                if (fl != null)
                {
                    return fl;
                }
            }
            catch
            {
                return null;
            }
            return null;
        }

        internal void BackupSqlDataBase()
        {
            XElement xe = VisitorHelper.ConnectionSettingXML().Root;
            XElement auto = xe.Element("AutoBackup");
            // A missing AutoBackup element, or any value other than exactly "true", skips the
            // backup.
            if (auto == null)
            {
                return;
            }
            if (auto.Value == "true")
            {
                // AutoBackupPath must exist when AutoBackup is true; its absence raises
                // NullReferenceException.
                string bakPath = xe.Element("AutoBackupPath").Value;
                if (!string.IsNullOrEmpty(bakPath))
                {
                    // Any earlier backup is copied aside and replaced with an empty file before a
                    // new one is written; the copy is put back if the new backup fails.
                    string oldPath = bakPath + ".old";
                    bool hadBackup = File.Exists(bakPath);
                    if (hadBackup)
                    {
                        // Overwrites any earlier .old copy, e.g. visitors.bak is saved as
                        // visitors.bak.old.
                        File.Copy(bakPath, oldPath, true);
                        File.Delete(bakPath);
                        FileStream fs = File.Create(bakPath); fs.Close(); fs.Dispose();
                    }
                    else
                    {
                        FileStream fs = File.Create(bakPath); fs.Close(); fs.Dispose();
                    }
                    try
                    {
                        dal.SaveSqlDataBase(bakPath);
                    }
                    catch
                    {
                        // The catch restores the old backup before finally deletes the .old copy,
                        // and the exception is rethrown unchanged.
                        if (hadBackup) File.Copy(oldPath, bakPath, true);
                        throw;
                    }
                    finally
                    {
                        if (hadBackup) File.Delete(oldPath);
                    }
                }
            }
        }

        internal void NoAutoBackup()
        {
            XDocument xd = VisitorHelper.ConnectionSettingXML();
            // Requires an AutoBackup element; writes "false" and saves the settings to xmlPath, so
            // BackupSqlDataBase then skips.
            xd.Root.Element("AutoBackup").Value = "false";
            xd.Save(VisitorHelper.xmlPath);
        }
    }
}

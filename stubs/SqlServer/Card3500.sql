-- Card3500.sql
-- This file stands in for the schema of the one-card (一卡通) access-control software that owns
-- the database Card3500. That software, not this project, creates these tables. The file lists
-- ONLY the tables and columns that this project's code reads or writes:
--   AccessUploadOfChina.Service + AccessUploadOfChina.Model (AccessUploadOfChina),
--   LCDPlayNet (LCDPlayNet), VisitorManagement (VisitorManagement).
-- It leaves out the tables the programs create themselves: Department_China_Upload,
-- Personnel_China_Upload, CardRecord_China_Upload and ChinaInfo (AccessUploadOfChina's Script.sql),
-- and Wanted, VisitorTeam, VisitorLog, VisitorCardState, Visitor, EquipmentTeam, VisitTimes and
-- VisitorCards (006 BeginBLL.ExecuteSqlFile).
-- Where code reads columns by position, the column order is kept:
--   UserList (006 DAL/UserDAL.cs), Personnel (006 VisitorHelper.GetPersonnelByReader),
--   Equipment (006 VisitorHelper.GetEquipmentByReader: positions 0,1,3,5,21,23-27,41),
--   Department (006 BeginBLL.cs:398 inserts 5 values without a column list).
-- Equipment's [ReservedNN] columns are placeholders that only keep those positions. The code never
-- names them, and their real names are unknown.
-- Seed: one operator admin / 123456 (UserID 1) for all three programs; the doors of the controller
-- in stubs/FCardCDrive/Devices.xml and one time piece, which no screen of these programs adds.
-- SystemInfo.DataBaseVer = 43590 is stored as the bytes 0x00 + ASCII "43590", which is what
-- Service.SystemInfo.Get(key, true) decodes from CAST([SystemValue] AS binary(200)).

CREATE TABLE [dbo].[UserList] (
    [UserID] int IDENTITY(1,1) NOT NULL,
    [UserName] nvarchar(50) NOT NULL,
    [UserPassword] nvarchar(50) NOT NULL,
    [Question] nvarchar(100) NULL,
    [Answer] nvarchar(100) NULL,
    [Popedom] nvarchar(100) NULL,
    CONSTRAINT [PK_UserList] PRIMARY KEY ([UserID])
)
GO

-- SystemValue holds plain text (NationalAppId, ClearDataVer, VisitorVer ...) and, for DataBaseVer
-- and payBank*, the one-card software's encoded bytes (0x00 + ASCII, or 0xFF + ANSI).
CREATE TABLE [dbo].[SystemInfo] (
    [SystemKey] nvarchar(50) NOT NULL,
    [SystemValue] nvarchar(max) NULL,
    CONSTRAINT [PK_SystemInfo] PRIMARY KEY ([SystemKey])
)
GO

CREATE TABLE [dbo].[Department] (
    [DeptID] int IDENTITY(1,1) NOT NULL,
    [ParentID] int NOT NULL DEFAULT 0,
    [DeptNum] nvarchar(50) NULL,
    [DeptName] nvarchar(50) NOT NULL,
    [DeptDesc] nvarchar(200) NULL,
    [UserID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_Department] PRIMARY KEY ([DeptID])
)
GO

CREATE TABLE [dbo].[Personnel] (
    [PersonnelID] int IDENTITY(1,1) NOT NULL,
    [PName] nvarchar(50) NOT NULL,
    [PCode] nvarchar(50) NULL,
    [CardData] bigint NOT NULL DEFAULT 0,
    [CardCode] nvarchar(50) NULL,
    [CardData_Backup] bigint NOT NULL DEFAULT 0,
    [CardCode_Backup] nvarchar(50) NULL,
    [PPassword] nvarchar(50) NULL,
    [Sex] tinyint NOT NULL DEFAULT 0,
    [DepartmentID] int NOT NULL DEFAULT 0,
    [Job] nvarchar(50) NULL,
    [Nation] nvarchar(50) NULL,
    [Country] nvarchar(50) NULL,
    [NativePlace] nvarchar(100) NULL,
    [Birthday] float NOT NULL DEFAULT 0,
    [IdentityCard] nvarchar(50) NULL,
    [IdentityCardType] nvarchar(50) NULL,
    [Study] nvarchar(50) NULL,
    [Degree] nvarchar(50) NULL,
    [GraduateSchool] nvarchar(100) NULL,
    [GraduateTime] float NOT NULL DEFAULT 0,
    [Technical] nvarchar(50) NULL,
    [MobilePhone] nvarchar(50) NULL,
    [Addr] nvarchar(200) NULL,
    [EMail] nvarchar(100) NULL,
    [PDesc] nvarchar(500) NULL,
    [PImage] int NOT NULL DEFAULT 0,
    [InputSystemTime] float NOT NULL DEFAULT 0,
    [InputUser] nvarchar(50) NULL,
    [BackupIsFingerprint] tinyint NULL,
    CONSTRAINT [PK_Personnel] PRIMARY KEY ([PersonnelID])
)
GO

CREATE TABLE [dbo].[PicImage] (
    [PictureID] int IDENTITY(1,1) NOT NULL,
    [PicImage] image NULL,
    CONSTRAINT [PK_PicImage] PRIMARY KEY ([PictureID])
)
GO

CREATE TABLE [dbo].[PersonnelExtend2] (
    [PersonnelID] int NOT NULL,
    [CarNumber] nvarchar(50) NULL,
    [KinsfolkName] nvarchar(50) NULL,
    [KinsfolkTel] nvarchar(50) NULL,
    [Kinsfolk] nvarchar(50) NULL,
    [DefineFields] nvarchar(max) NULL,
    CONSTRAINT [PK_PersonnelExtend2] PRIMARY KEY ([PersonnelID])
)
GO

CREATE TABLE [dbo].[CardRecord] (
    [CardRecordID] bigint IDENTITY(1,1) NOT NULL,
    [PersonnelID] int NOT NULL DEFAULT 0,
    [EquptID] int NOT NULL DEFAULT 0,
    [CodeIndex] tinyint NOT NULL DEFAULT 0,
    [DataTime] float NOT NULL DEFAULT 0,
    [CardData] bigint NOT NULL DEFAULT 0,
    [PortNum] tinyint NOT NULL DEFAULT 0,
    [PictureID] int NOT NULL DEFAULT 0,
    [PName] nvarchar(50) NULL,
    [PCode] nvarchar(50) NULL,
    [DeptName] nvarchar(50) NULL,
    [EquptName] nvarchar(50) NULL,
    [LctnName] nvarchar(50) NULL,
    [MultiEvent] tinyint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_CardRecord] PRIMARY KEY ([CardRecordID])
)
GO

-- The model's [Key] is PersonnelID (007 Payroll_Realname_System.cs), but a worker has one row per
-- month, so the table is keyed on PayrollID.
CREATE TABLE [dbo].[Payroll_Realname_System] (
    [PersonnelID] int NOT NULL,
    [PayrollID] bigint IDENTITY(1,1) NOT NULL,
    [payMonth] int NOT NULL DEFAULT 0,
    [isBackPay] tinyint NOT NULL DEFAULT 0,
    [backPayMonth] int NOT NULL DEFAULT 0,
    [balanceDate] int NOT NULL DEFAULT 0,
    [totalPayAmount] float NOT NULL DEFAULT 0,
    [actualAmount] float NOT NULL DEFAULT 0,
    [thirdPayRollCode] nvarchar(50) NULL,
    [days] int NOT NULL DEFAULT 0,
    [workHours] float NOT NULL DEFAULT 0,
    [isUpload] tinyint NOT NULL DEFAULT 0,
    [isCheck] tinyint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_Payroll_Realname_System] PRIMARY KEY ([PayrollID])
)
GO

-- Door controllers. 006 reads them by position (VisitorHelper.cs:225-235) and references
-- EquptID from a foreign key (BeginBLL.cs:369), so EquptID must be the primary key.
CREATE TABLE [dbo].[Equipment] (
    [EquptID] int IDENTITY(1,1) NOT NULL,
    [EquptName] nvarchar(50) NOT NULL,
    [Reserved02] int NULL,
    [EquptType] int NOT NULL DEFAULT 0,
    [Reserved04] int NULL,
    [EquptSN] nvarchar(50) NULL,
    [Reserved06] int NULL,
    [Reserved07] int NULL,
    [Reserved08] int NULL,
    [Reserved09] int NULL,
    [Reserved10] int NULL,
    [Reserved11] int NULL,
    [Reserved12] int NULL,
    [Reserved13] int NULL,
    [Reserved14] int NULL,
    [Reserved15] int NULL,
    [Reserved16] int NULL,
    [Reserved17] int NULL,
    [Reserved18] int NULL,
    [Reserved19] int NULL,
    [Reserved20] int NULL,
    [PortNum] int NOT NULL DEFAULT 0,
    [Reserved22] int NULL,
    [ConnType] int NOT NULL DEFAULT 0,
    [ComPort] int NOT NULL DEFAULT 0,
    [CommBaudrate] int NOT NULL DEFAULT 0,
    [IPAddr] nvarchar(50) NULL,
    [NetPort] int NOT NULL DEFAULT 0,
    [Reserved28] int NULL,
    [Reserved29] int NULL,
    [Reserved30] int NULL,
    [Reserved31] int NULL,
    [Reserved32] int NULL,
    [Reserved33] int NULL,
    [Reserved34] int NULL,
    [Reserved35] int NULL,
    [Reserved36] int NULL,
    [Reserved37] int NULL,
    [Reserved38] int NULL,
    [Reserved39] int NULL,
    [Reserved40] int NULL,
    [ConnPsw] varbinary(max) NULL,
    CONSTRAINT [PK_Equipment] PRIMARY KEY ([EquptID])
)
GO

CREATE TABLE [dbo].[TimePiece] (
    [TimePieceName] nvarchar(50) NOT NULL,
    CONSTRAINT [PK_TimePiece] PRIMARY KEY ([TimePieceName])
)
GO

CREATE TABLE [dbo].[CardList] (
    [CardCode] nvarchar(50) NULL,
    [CardData] bigint NOT NULL,
    [CardStatus] int NOT NULL DEFAULT 0,
    [Time] float NOT NULL DEFAULT 0,
    [PersonnelID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_CardList] PRIMARY KEY ([CardData])
)
GO

CREATE TABLE [dbo].[EmplOfEqupt] (
    [PersonnelID] int NOT NULL,
    [EquptID] int NOT NULL,
    [PermitTime] float NOT NULL DEFAULT 0,
    [TimePieceIndex] varbinary(max) NULL,
    [ReadCount] int NOT NULL DEFAULT 0,
    [OpenLock] varbinary(max) NULL,
    [DownloadState] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_EmplOfEqupt] PRIMARY KEY ([PersonnelID], [EquptID])
)
GO

CREATE TABLE [dbo].[AreaList] (
    [AreaID] int IDENTITY(1,1) NOT NULL,
    [AreaName] nvarchar(50) NOT NULL,
    CONSTRAINT [PK_AreaList] PRIMARY KEY ([AreaID])
)
GO

-- One row per door in an area: the console counts them (COUNT(*) ... GROUP BY AreaID), and 002's
-- TV display finds the area's card records through the door's controller (CardRecord.EquptID).
-- The table has no key.
CREATE TABLE [dbo].[AreaListOfDoor] (
    [AreaID] int NOT NULL,
    [EquptID] int NOT NULL DEFAULT 0
)
GO

CREATE TABLE [dbo].[Corporation] (
    [CorName] nvarchar(100) NOT NULL,
    CONSTRAINT [PK_Corporation] PRIMARY KEY ([CorName])
)
GO

-- Seed: the operator account. UserID 1 is the administrator for 006 (frmLogin.cs:363); 002 sets
-- gUserID = 1. Popedom: characters 20-22 hold permission level + 1 for 006 (3 = modify).
SET IDENTITY_INSERT [dbo].[UserList] ON
INSERT INTO [dbo].[UserList] ([UserID], [UserName], [UserPassword], [Question], [Answer], [Popedom]) VALUES (1, N'admin', N'123456', N'', N'', N'11111111111111111111333333333333333333333333333333')
SET IDENTITY_INSERT [dbo].[UserList] OFF
GO

-- Seed: one-card database version 43590 (AccessUploadOfChina needs >= 43558 to log in and
-- >= 43590 for contracts and payroll). The value is the bytes 00 34 33 35 39 30 (0x00 marker +
-- ASCII "43590"), read back through CAST([SystemValue] AS binary(200)).
INSERT INTO [dbo].[SystemInfo] ([SystemKey], [SystemValue]) VALUES (N'DataBaseVer', 0x003433353930)
GO

-- Seed: company name. 002 fills a blank company from here and calls .Trim() on the result
-- (frmLCDMain.vb:205-206).
INSERT INTO [dbo].[Corporation] ([CorName]) VALUES (N'Demo Company')
GO

-- Seed: one area with one door (controller 1), so 002's console has an area to show.
INSERT INTO [dbo].[AreaList] ([AreaName]) VALUES (N'1号工地')
GO
INSERT INTO [dbo].[AreaListOfDoor] ([AreaID], [EquptID]) VALUES (1, 1)
GO

-- Seed: the four doors (PortNum 1-4) of the controller FC-8940A46060007 with the password
-- FFFFFFFF, as stubs/FCardCDrive/Devices.xml lists it. EquptID 1 is the door of the area above.
INSERT INTO [dbo].[Equipment] ([EquptName], [EquptSN], [PortNum], [ConnPsw]) VALUES (N'1号门', N'FC-8940A46060007', 1, 0xFFFFFFFF)
INSERT INTO [dbo].[Equipment] ([EquptName], [EquptSN], [PortNum], [ConnPsw]) VALUES (N'2号门', N'FC-8940A46060007', 2, 0xFFFFFFFF)
INSERT INTO [dbo].[Equipment] ([EquptName], [EquptSN], [PortNum], [ConnPsw]) VALUES (N'3号门', N'FC-8940A46060007', 3, 0xFFFFFFFF)
INSERT INTO [dbo].[Equipment] ([EquptName], [EquptSN], [PortNum], [ConnPsw]) VALUES (N'4号门', N'FC-8940A46060007', 4, 0xFFFFFFFF)
GO

-- Seed: the time piece the permission screens list. 006 writes its place in the list (1) as the
-- door's time group on the controller.
INSERT INTO [dbo].[TimePiece] ([TimePieceName]) VALUES (N'全天')
GO

-- 上传状态表: 记录一卡通的班组、人员和刷卡记录向实名制平台上传的状态, 由触发器随一卡通数据维护
CREATE TABLE [dbo].[Department_China_Upload] (
    [DepartmentID] int NOT NULL,
    [UploadState] int NOT NULL DEFAULT 1,
    [TeamSysNo] nvarchar(50) NULL DEFAULT '',
    [AsncyCode] nvarchar(200) NULL DEFAULT '',
    [Selected] bit NOT NULL DEFAULT 0,
    CONSTRAINT [PK_Department_China_Upload] PRIMARY KEY CLUSTERED ([DepartmentID])
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[Personnel_China_Upload] (
    [PersonnelID] int NOT NULL,
    [UploadState] int NOT NULL DEFAULT 1,
    [CreateDate] datetime NOT NULL DEFAULT (getdate()),
    [UpdateDate] datetime NOT NULL DEFAULT (getdate()),
    [IdentityCard] nvarchar(50) NULL,
    [IdentityCardType] nvarchar(50) NULL,
    [DepartmentID] int NOT NULL DEFAULT 0,
    [AsncyCode] nvarchar(200) NULL DEFAULT '',
    [NeedUpdate] tinyint NOT NULL DEFAULT 0,
    [PerName] nvarchar(50) NULL,
    [WorkerContractUpload] int NOT NULL DEFAULT 1,
    [PayrollUpload] int NOT NULL DEFAULT 1,
    [ProjectTrainingUpload] int NOT NULL DEFAULT 1,
    CONSTRAINT [PK_Personnel_China_Upload] PRIMARY KEY CLUSTERED ([PersonnelID])
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[CardRecord_China_Upload] (
    [CardRecordID] bigint NOT NULL,
    [UploadState] int NOT NULL DEFAULT 1,
    [AsncyCode] nvarchar(200) NULL DEFAULT '',
    CONSTRAINT [PK_CardRecord_China_Upload] PRIMARY KEY CLUSTERED ([CardRecordID])
) ON [PRIMARY]
GO
CREATE TABLE [dbo].[ChinaInfo] (
    [ChinaKey] nvarchar(50) NOT NULL,
    [ChinaValue] nvarchar(max) NULL,
    CONSTRAINT [PK_ChinaInfo] PRIMARY KEY CLUSTERED ([ChinaKey])
) ON [PRIMARY]
GO
-- 已有的班组和人员待上传; 已有的刷卡记录不再上传
INSERT INTO [dbo].[Department_China_Upload] ([DepartmentID], [UploadState]) SELECT [DeptID], 1 FROM [dbo].[Department]
GO
INSERT INTO [dbo].[Personnel_China_Upload] ([PersonnelID], [UploadState], [IdentityCard], [IdentityCardType], [DepartmentID], [PerName])
SELECT [PersonnelID], 1, [IdentityCard], [IdentityCardType], [DepartmentID], [PName] FROM [dbo].[Personnel]
GO
-- 新班组待上传, 已上传的班组修改后待更新, 删除的班组不再上传
CREATE TRIGGER [dbo].[TR_Department_China_Upload_Insert] ON [dbo].[Department] AFTER INSERT AS
BEGIN
    INSERT INTO [dbo].[Department_China_Upload] ([DepartmentID], [UploadState]) SELECT [DeptID], 1 FROM inserted
END
GO
CREATE TRIGGER [dbo].[TR_Department_China_Upload_Update] ON [dbo].[Department] AFTER UPDATE AS
BEGIN
    UPDATE [dbo].[Department_China_Upload] SET [UploadState] = 2 WHERE [UploadState] < 0 AND [DepartmentID] IN (SELECT [DeptID] FROM inserted)
END
GO
CREATE TRIGGER [dbo].[TR_Department_China_Upload_Delete] ON [dbo].[Department] AFTER DELETE AS
BEGIN
    DELETE FROM [dbo].[Department_China_Upload] WHERE [DepartmentID] IN (SELECT [DeptID] FROM deleted)
END
GO
-- 新人员待上传; 已进场的人员修改后待更新; 删除的人员: 已进场的待退场 (退场时间记在 CreateDate, 退场上传以它为退场日期), 未上传的不再上传
CREATE TRIGGER [dbo].[TR_Personnel_China_Upload_Insert] ON [dbo].[Personnel] AFTER INSERT AS
BEGIN
    INSERT INTO [dbo].[Personnel_China_Upload] ([PersonnelID], [UploadState], [IdentityCard], [IdentityCardType], [DepartmentID], [PerName])
    SELECT [PersonnelID], 1, [IdentityCard], [IdentityCardType], [DepartmentID], [PName] FROM inserted
END
GO
CREATE TRIGGER [dbo].[TR_Personnel_China_Upload_Update] ON [dbo].[Personnel] AFTER UPDATE AS
BEGIN
    UPDATE [dbo].[Personnel_China_Upload] SET [NeedUpdate] = 1, [UpdateDate] = getdate() WHERE [UploadState] = -3 AND [PersonnelID] IN (SELECT [PersonnelID] FROM inserted)
END
GO
CREATE TRIGGER [dbo].[TR_Personnel_China_Upload_Delete] ON [dbo].[Personnel] AFTER DELETE AS
BEGIN
    UPDATE [dbo].[Personnel_China_Upload] SET [UploadState] = 6, [CreateDate] = getdate(), [UpdateDate] = getdate() WHERE [UploadState] = -3 AND [PersonnelID] IN (SELECT [PersonnelID] FROM deleted)
    DELETE FROM [dbo].[Personnel_China_Upload] WHERE [UploadState] = 1 AND [PersonnelID] IN (SELECT [PersonnelID] FROM deleted)
END
GO
-- 人员的新刷卡记录待上传
CREATE TRIGGER [dbo].[TR_CardRecord_China_Upload_Insert] ON [dbo].[CardRecord] AFTER INSERT AS
BEGIN
    INSERT INTO [dbo].[CardRecord_China_Upload] ([CardRecordID], [UploadState]) SELECT [CardRecordID], 1 FROM inserted WHERE [PersonnelID] > 0
END
GO

-- 2.6: 合同、工资和培训的上传状态
IF NOT EXISTS (SELECT * FROM syscolumns WHERE id = object_id('Personnel_China_Upload') AND name = 'WorkerContractUpload')
    ALTER TABLE [dbo].[Personnel_China_Upload] ADD [WorkerContractUpload] int NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT * FROM syscolumns WHERE id = object_id('Personnel_China_Upload') AND name = 'PayrollUpload')
    ALTER TABLE [dbo].[Personnel_China_Upload] ADD [PayrollUpload] int NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT * FROM syscolumns WHERE id = object_id('Personnel_China_Upload') AND name = 'ProjectTrainingUpload')
    ALTER TABLE [dbo].[Personnel_China_Upload] ADD [ProjectTrainingUpload] int NOT NULL DEFAULT 1
GO
-- 删除人员时退场时间记在 CreateDate, 退场上传以它为退场日期
IF OBJECT_ID('TR_Personnel_China_Upload_Delete') IS NOT NULL
    DROP TRIGGER [dbo].[TR_Personnel_China_Upload_Delete]
GO
CREATE TRIGGER [dbo].[TR_Personnel_China_Upload_Delete] ON [dbo].[Personnel] AFTER DELETE AS
BEGIN
    UPDATE [dbo].[Personnel_China_Upload] SET [UploadState] = 6, [CreateDate] = getdate(), [UpdateDate] = getdate() WHERE [UploadState] = -3 AND [PersonnelID] IN (SELECT [PersonnelID] FROM deleted)
    DELETE FROM [dbo].[Personnel_China_Upload] WHERE [UploadState] = 1 AND [PersonnelID] IN (SELECT [PersonnelID] FROM deleted)
END
GO

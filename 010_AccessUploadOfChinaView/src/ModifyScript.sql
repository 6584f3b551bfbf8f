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

-- Stand-in for the practice server's SQL Server named instance APOLLOMED, for running Evmeria Patch on this machine:
-- the EDTV2 database as the practice's EDT installer left it.
CREATE DATABASE [EDTV2]
GO
USE [EDTV2]
GO
CREATE TABLE [dbo].[Loader] (
    [LoaderID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] nvarchar(100) NULL,
    [LoaderTypeID] int NULL
)
GO
INSERT INTO [dbo].[Loader] ([Name], [LoaderTypeID]) VALUES
    (N'IM1 EMIS SFTP Loader', 4),
    (N'IM1 TPPShredder Loader', 5),
    (N'IM1 Metrics Loader', 6)
GO
CREATE TABLE [dbo].[SourceConfiguration] (
    [SourceConfigurationID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SourceID] int NULL,
    [Name] nvarchar(100) NULL,
    [Value] nvarchar(500) NULL
)
GO
INSERT INTO [dbo].[SourceConfiguration] ([SourceID], [Name], [Value]) VALUES
    (4, N'HOST', N'10.207.118.1'),
    (4, N'Port', N'2222'),
    (4, N'RUNINHOUR', N'01'),
    (4, N'ARCHIVEFILES', N'true'),
    (4, N'USERNAME', N'im1sftpuser'),
    (4, N'PASSWORD', N'changeme'),
    (4, N'PASSPHRASE', N'changeme'),
    (4, N'SFTPPPKFILEPATH', N'C:\EDT\Keys\im1sftp.ppk'),
    (4, N'AGREEMENTGUID', N'00000000-0000-0000-0000-000000000000'),
    (4, N'REMOTEDIRECTORY', N'/Data'),
    (4, N'LOCALDESTINATIONDIRECTORY', N'C:\EDT\EMIS\Incoming'),
    (5, N'DIRECTORY', N'D:\TPP\Old'),
    (5, N'STRATEGICREPORTDIR', N'D:\TPP\Old\Reports'),
    (5, N'RUNINHOUR', N'01'),
    (5, N'ARCHIVEFILES', N'true'),
    (5, N'PRACTICECODE', N'X00000'),
    (6, N'RUNINHOUR', N'02'),
    (6, N'ARCHIVEFILES', N'true')
GO
CREATE TABLE [dbo].[RegulatorLog] (
    [RegulatorLogID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LogDate] datetime NULL,
    [Message] nvarchar(1000) NULL
)
GO
INSERT INTO [dbo].[RegulatorLog] ([LogDate], [Message]) VALUES
    ('2024-01-15 01:00:02', N'Regulator started'),
    ('2024-01-15 01:00:05', N'IM1 EMIS SFTP Loader: run complete'),
    ('2024-01-15 02:00:03', N'IM1 Metrics Loader: run complete')
GO

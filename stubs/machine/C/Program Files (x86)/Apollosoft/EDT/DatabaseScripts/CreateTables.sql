CREATE TABLE [dbo].[Loader] (
    [LoaderID] int IDENTITY(1,1) NOT NULL,
    [Name] nvarchar(100) NOT NULL,
    [LoaderTypeID] int NOT NULL
)
GO
CREATE TABLE [dbo].[SourceConfiguration] (
    [SourceConfigurationID] int IDENTITY(1,1) NOT NULL,
    [SourceID] int NOT NULL,
    [Name] nvarchar(100) NOT NULL,
    [Value] nvarchar(500) NULL
)
GO
CREATE TABLE [dbo].[RegulatorLog] (
    [RegulatorLogID] int IDENTITY(1,1) NOT NULL,
    [LogDate] datetime NOT NULL,
    [Message] nvarchar(1000) NULL
)
GO

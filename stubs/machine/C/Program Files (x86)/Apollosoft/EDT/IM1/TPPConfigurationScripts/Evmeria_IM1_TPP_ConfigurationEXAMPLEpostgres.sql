UPDATE [dbo].[SourceConfiguration] SET [Value] = 'C:\SystemOneExtracts\X00001' WHERE [Name] = 'DIRECTORY' AND [SourceID] = 5
GO

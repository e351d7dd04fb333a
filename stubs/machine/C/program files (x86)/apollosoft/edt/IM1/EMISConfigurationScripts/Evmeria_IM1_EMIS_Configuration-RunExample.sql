UPDATE [dbo].[SourceConfiguration] SET [Value] = '10.207.118.237' WHERE [Name] = 'HOST' AND [SourceID] = 4
GO
UPDATE [dbo].[SourceConfiguration] SET [Value] = 'example' WHERE [Name] = 'USERNAME' AND [SourceID] = 4
GO

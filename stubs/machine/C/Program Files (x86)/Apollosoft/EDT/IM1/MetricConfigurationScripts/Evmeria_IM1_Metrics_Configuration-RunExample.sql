UPDATE [dbo].[SourceConfiguration] SET [Value] = '-1' WHERE [Name] = 'RUNINHOUR' AND [SourceID] = 6
GO

INSERT INTO [dbo].[Loader] ([Name], [LoaderTypeID]) VALUES ('IM1 Metrics Loader', 6)
GO
INSERT INTO [dbo].[SourceConfiguration] ([SourceID], [Name], [Value]) VALUES (6, 'RUNINHOUR', NULL), (6, 'ARCHIVEFILES', 'true')
GO

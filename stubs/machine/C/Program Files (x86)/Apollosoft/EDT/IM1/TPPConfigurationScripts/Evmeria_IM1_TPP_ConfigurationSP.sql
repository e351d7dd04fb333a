INSERT INTO [dbo].[Loader] ([Name], [LoaderTypeID]) VALUES ('IM1 TPPShredder Loader', 5)
GO
INSERT INTO [dbo].[SourceConfiguration] ([SourceID], [Name], [Value]) VALUES
(5, 'DIRECTORY', NULL), (5, 'STRATEGICREPORTDIR', NULL), (5, 'RUNINHOUR', '01'), (5, 'ARCHIVEFILES', 'true'), (5, 'PRACTICECODE', NULL)
GO

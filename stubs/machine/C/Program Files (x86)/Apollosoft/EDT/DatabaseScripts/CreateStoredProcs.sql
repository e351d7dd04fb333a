CREATE PROCEDURE [dbo].[GetSourceConfiguration] @SourceID int AS
SELECT [Name], [Value] FROM [dbo].[SourceConfiguration] WHERE [SourceID] = @SourceID
GO

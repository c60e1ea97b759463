-- CityDictionary add tests: a row to copy (DictionaryID 1)
INSERT INTO [dbo].[CityDictionary] ([CityID], [LanguageID], [Name], [Summary], [Details], [UserID_Add], [Date_Add]) VALUES (7, 2, 'Cairo', 'Capital', 'On the Nile', 1, '2024-01-01');

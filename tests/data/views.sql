-- Rows for the Currency and ClientCompany view tests
INSERT INTO [dbo].[Currency] ([Name_Unused], [ISO_Name], [Symbol], [Show], [UserID_Add], [Date_Add]) VALUES ('Euro', 'EUR', 'E', 1, 1, '2026-03-04 05:06:07');
INSERT INTO [dbo].[Client] ([ClientName]) VALUES ('Client For View');
INSERT INTO [dbo].[Company] ([Name_Unused]) VALUES ('Company For View');
INSERT INTO [dbo].[ClientCompany] ([ClientID], [CompanyID], [Date_Add]) VALUES ((SELECT MAX([ClientID]) FROM [dbo].[Client]), (SELECT MAX([CompanyID]) FROM [dbo].[Company]), '2026-03-04 05:06:07');

-- Videos types for the view page's tests: added by admin (1), edited by staff (2)
INSERT INTO [dbo].[CompanyVideosType] ([TypeName], [Sort], [Show], [UserID_Add], [Date_Add], [UserID_Edit], [Date_Edit]) VALUES ('Promo Clips', 3, 1, 1, '2024-05-06 07:08:09', 2, '2024-06-07 10:11:12');

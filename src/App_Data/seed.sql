INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (-1, 'Administrator');
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (0, 'Default');

INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'CityDictionary', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'ClientCompany', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'CompanyFAQ', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'CompanyFAQDictionary', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'CompanyVideosType', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'Currency', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'FlightCompany', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'FlightCompanyDictionary', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'SocialNetwork', 40);
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (0, 'WebsiteInfoSocialNetwork', 40);

INSERT INTO [dbo].[Users] ([FullName], [Username], [Password], [UserLevel]) VALUES ('Administrator', 'admin', 'admin', -1);

INSERT INTO [dbo].[Language] ([LanguageName]) VALUES ('English');
INSERT INTO [dbo].[Language] ([LanguageName]) VALUES ('Arabic');

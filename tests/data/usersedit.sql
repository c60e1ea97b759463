-- Users edit tests: a level that may edit users but is no admin, and users only these tests edit
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (4, 'User Editors');
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (4, 'Users', 44);
INSERT INTO [dbo].[Users] ([FullName], [JobTitle], [Email], [Mobile], [Username], [Password], [UserLevel], [AgentID], [CompanyID]) VALUES ('Edit Me', 'Clerk', 'editme@example.com', '555', 'editme', 'pw', 0, 1, 1);
INSERT INTO [dbo].[Users] ([FullName], [JobTitle], [Email], [Mobile], [Username], [Password], [UserLevel], [AgentID], [CompanyID]) VALUES ('User Editor', 'Lead', 'editor@example.com', '556', 'editor', 'pw', 4, 1, 1);

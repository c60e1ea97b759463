-- Test users: a staff user (level 0: list and view rights only)
INSERT INTO [dbo].[Users] ([FullName], [Username], [Password], [UserLevel]) VALUES ('Staff Member', 'staff', 'staff', 0);

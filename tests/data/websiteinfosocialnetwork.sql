-- WebsiteInfoSocialNetwork list page: three social networks and three rows naming them
INSERT INTO [dbo].[SocialNetwork] ([SocialNetworkName]) VALUES ('Linked Alpha');
INSERT INTO [dbo].[SocialNetwork] ([SocialNetworkName]) VALUES ('Linked Beta');
INSERT INTO [dbo].[SocialNetwork] ([SocialNetworkName]) VALUES ('Linked Gamma');
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show]) SELECT [SocialNetworkID], 'https://social.example/c', 1, 1 FROM [dbo].[SocialNetwork] WHERE [SocialNetworkName] = 'Linked Beta';
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show]) SELECT [SocialNetworkID], 'https://social.example/a', 3, 0 FROM [dbo].[SocialNetwork] WHERE [SocialNetworkName] = 'Linked Gamma';
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show]) SELECT [SocialNetworkID], 'https://social.example/b', 2, 1 FROM [dbo].[SocialNetwork] WHERE [SocialNetworkName] = 'Linked Alpha';

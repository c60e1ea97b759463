-- WebsiteInfoSocialNetwork list page: three social networks and three rows naming them
INSERT INTO [dbo].[SocialNetwork] ([SocialNetworkName]) VALUES ('I9 Alpha');
INSERT INTO [dbo].[SocialNetwork] ([SocialNetworkName]) VALUES ('I9 Beta');
INSERT INTO [dbo].[SocialNetwork] ([SocialNetworkName]) VALUES ('I9 Gamma');
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show]) SELECT [SocialNetworkID], 'https://i9.example/c', 1, 1 FROM [dbo].[SocialNetwork] WHERE [SocialNetworkName] = 'I9 Beta';
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show]) SELECT [SocialNetworkID], 'https://i9.example/a', 3, 0 FROM [dbo].[SocialNetwork] WHERE [SocialNetworkName] = 'I9 Gamma';
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show]) SELECT [SocialNetworkID], 'https://i9.example/b', 2, 1 FROM [dbo].[SocialNetwork] WHERE [SocialNetworkName] = 'I9 Alpha';

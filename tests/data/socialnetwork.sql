-- SocialNetwork list tests: 25 rows (more than a page of 20) named out of insertion order, every fifth with an icon
INSERT INTO [dbo].[SocialNetwork] ([SocialNetworkName], [SocialNetworkIcon], [UserID_Add], [UserID_Edit]) VALUES
('SN 07', NULL, 1, 2), ('SN 14', NULL, 1, 2), ('SN 21', NULL, 1, 2), ('SN 02', NULL, 1, 2), ('SN 09', NULL, 1, 2),
('SN 16', NULL, 1, 2), ('SN 23', NULL, 1, 2), ('SN 04', NULL, 1, 2), ('SN 11', NULL, 1, 2), ('SN 18', NULL, 1, 2),
('SN 25', 'sn25.png', 1, 2), ('SN 06', NULL, 1, 2), ('SN 13', NULL, 1, 2), ('SN 20', 'sn20.png', 1, 2), ('SN 01', NULL, 1, 2),
('SN 08', NULL, 1, 2), ('SN 15', 'sn15.png', 1, 2), ('SN 22', NULL, 1, 2), ('SN 03', NULL, 1, 2), ('SN 10', 'sn10.png', 1, 2),
('SN 17', NULL, 1, 2), ('SN 24', NULL, 1, 2), ('SN 05', 'sn05.png', 1, 2), ('SN 12', NULL, 1, 2), ('SN 19', NULL, 1, 2);

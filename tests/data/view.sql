-- Test data of the view pages: an application, clients, social-network entries with Show set and
-- not, a user level with no view right on Client and a user of it
INSERT INTO [dbo].[Application] ([ApplicationID], [ApplicationName]) VALUES (90, 'Booking App');
INSERT INTO [dbo].[Client] ([CompanyID], [RegisteredFromApplicationID], [ClientName], [ClientCityID], [ClientMail], [RegisterDate], [UserID], [UserID_Add], [Date_Add]) VALUES (7, 90, 'Nour Travel', 12, 'nour@example.com', '2026-01-02 03:04:05', 2, 1, '2026-01-03 04:05:06');
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show], [UserID_Add], [Date_Add]) VALUES (3, 'https://social.example/travel', 5, 1, 2, '2026-01-02 03:04:05');
INSERT INTO [dbo].[WebsiteInfoSocialNetwork] ([SocialNetworkID], [Link], [Sort], [Show]) VALUES (4, 'https://other.example/travel', 6, 0);
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (2, 'Client lister');
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (2, 'Client', 8);
INSERT INTO [dbo].[Users] ([UserName], [Password], [FullName], [UserLevel]) VALUES ('lister', 'lister', 'Client Lister', 2);

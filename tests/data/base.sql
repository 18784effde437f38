-- Test data: users of a limited level, languages, about entries and their dictionary rows
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (1, 'Reader');
INSERT INTO [dbo].[UserLevelPermissions] ([UserLevelID], [TableName], [Permission]) VALUES (1, 'Company_AboutDictionary', 40);
INSERT INTO [dbo].[Users] ([UserName], [Password], [FullName], [UserLevel]) VALUES ('reader', 'reader', 'Read Only', 1);
INSERT INTO [dbo].[Language] ([LanguageName]) VALUES ('English');
INSERT INTO [dbo].[Language] ([LanguageName]) VALUES ('Arabic');
INSERT INTO [dbo].[Company_About] ([Title_Unused]) VALUES ('About us');
INSERT INTO [dbo].[Company_About] ([Title_Unused]) VALUES ('Our vision');
INSERT INTO [dbo].[Company_AboutDictionary] ([AboutID], [LanguageID], [Title], [Description], [UserID_Add], [Date_Add]) VALUES (1, 1, 'Who we are', 'A travel company', 1, '2026-01-02 03:04:05');
INSERT INTO [dbo].[Company_AboutDictionary] ([AboutID], [LanguageID], [Title], [Description], [UserID_Add], [Date_Add]) VALUES (2, 2, 'Vision title', 'Vision text', 1, '2026-01-02 03:04:05');
INSERT INTO [dbo].[Company_AboutDictionary] ([AboutID], [LanguageID], [Title], [Description], [UserID_Add], [Date_Add]) VALUES (1, 2, 'Third', 'Third text', 1, '2026-01-02 03:04:05');

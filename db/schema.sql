-- Tables of the administration pages, in a form that SQL Server and the stand-in of
-- stubs/SqlServer both take.

CREATE TABLE [dbo].[UserLevels] (
	[UserLevelID] int NOT NULL PRIMARY KEY,
	[UserLevelName] nvarchar(100) NOT NULL
);

-- Rights of a user level on a table: the sum of add 1, delete 2, edit 4, list 8, view 32
CREATE TABLE [dbo].[UserLevelPermissions] (
	[UserLevelID] int NOT NULL,
	[TableName] nvarchar(100) NOT NULL,
	[Permission] int NOT NULL,
	PRIMARY KEY ([UserLevelID], [TableName])
);

CREATE TABLE [dbo].[Users] (
	[UserID] int IDENTITY(1,1) PRIMARY KEY,
	[UserName] nvarchar(100) NOT NULL UNIQUE,
	[Password] nvarchar(100) NOT NULL,
	[FullName] nvarchar(200) NULL,
	[UserLevel] int NOT NULL
);

CREATE TABLE [dbo].[Language] (
	[LanguageID] int IDENTITY(1,1) PRIMARY KEY,
	[LanguageName] nvarchar(100) NOT NULL
);

CREATE TABLE [dbo].[Company_About] (
	[AboutID] int IDENTITY(1,1) PRIMARY KEY,
	[Title_Unused] nvarchar(500) NULL
);

CREATE TABLE [dbo].[Company_AboutDictionary] (
	[DictionaryID] int IDENTITY(1,1) PRIMARY KEY,
	[AboutID] int NULL,
	[LanguageID] int NOT NULL,
	[Title] nvarchar(500) NOT NULL,
	[Description] nvarchar(4000) NULL,
	[UserID_Add] int NULL,
	[Date_Add] datetime NULL,
	[UserID_Edit] int NULL,
	[Date_Edit] datetime NULL
);

CREATE TABLE [dbo].[Application] (
	[ApplicationID] int IDENTITY(1,1) PRIMARY KEY,
	[ApplicationName] nvarchar(500) NULL,
	[ApplicationName_EN] nvarchar(500) NULL,
	[Show_About] bit NULL,
	[Show_Terms] bit NULL,
	[Show_FAQ] bit NULL,
	[Show_The_Travel_System_Website] bit NULL,
	[ViewsAR] int NULL,
	[ViewsEN] int NULL
);

CREATE TABLE [dbo].[ApplicationDetails] (
	[DetailsID] int IDENTITY(1,1) PRIMARY KEY,
	[ApplicationID] int NOT NULL,
	[Details] nvarchar(4000) NULL
);

CREATE TABLE [dbo].[ApplicationPhoto] (
	[PhotoID] int IDENTITY(1,1) PRIMARY KEY,
	[ApplicationID] int NOT NULL,
	[Photo] nvarchar(500) NULL
);

CREATE TABLE [dbo].[CompanyVideosType] (
	[TypeID] int IDENTITY(1,1) PRIMARY KEY,
	[TypeName] nvarchar(500) NOT NULL,
	[Sort] int NOT NULL,
	[Show] bit NULL
);

CREATE TABLE [dbo].[Country] (
	[CountryID] int IDENTITY(1,1) PRIMARY KEY,
	[Name_Unused] nvarchar(200) NULL
);

CREATE TABLE [dbo].[Cus_Country_Activation] (
	[ActivationID] int IDENTITY(1,1) PRIMARY KEY,
	[CountryID] int NOT NULL,
	[AgentID] int NULL,
	[IsActiveWebsite] bit NULL
);

CREATE TABLE [dbo].[Client] (
	[ClientID] int IDENTITY(1,1) PRIMARY KEY,
	[CompanyID] int NULL,
	[RegisteredFromApplicationID] int NULL,
	[ClientName] nvarchar(200) NULL,
	[ClientCityID] int NULL,
	[ClientMail] nvarchar(200) NULL,
	[RegisterDate] datetime NULL,
	[UserID] int NULL,
	[UserID_Add] int NULL,
	[Date_Add] datetime NULL,
	[UserID_Edit] int NULL,
	[Date_Edit] datetime NULL
);

CREATE TABLE [dbo].[WebsiteInfoSocialNetwork] (
	[WebsiteInfoSocialNetworkID] int IDENTITY(1,1) PRIMARY KEY,
	[SocialNetworkID] int NULL,
	[Link] nvarchar(500) NULL,
	[Sort] int NULL,
	[Show] bit NULL,
	[UserID_Add] int NULL,
	[Date_Add] datetime NULL,
	[UserID_Edit] int NULL,
	[Date_Edit] datetime NULL
);

-- The administrator level and the first administrator (README: change the password)
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (-1, 'Administrator');
INSERT INTO [dbo].[UserLevels] ([UserLevelID], [UserLevelName]) VALUES (0, 'Default');
INSERT INTO [dbo].[Users] ([UserName], [Password], [FullName], [UserLevel]) VALUES ('admin', 'admin', 'Administrator', -1);

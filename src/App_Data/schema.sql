CREATE TABLE [dbo].[Users] (
    [UserID] INT IDENTITY(1,1) PRIMARY KEY,
    [FullName] NVARCHAR(50) NULL,
    [JobTitle] NVARCHAR(50) NULL,
    [Email] NVARCHAR(50) NULL,
    [Mobile] NVARCHAR(50) NULL,
    [Username] NVARCHAR(50) NOT NULL,
    [Password] NVARCHAR(50) NOT NULL,
    [UserLevel] INT NOT NULL,
    [AgentID] INT NULL,
    [CompanyID] INT NULL,
    [UserTypeID] INT NULL
);

CREATE TABLE [dbo].[UserLevels] (
    [UserLevelID] INT NOT NULL,
    [UserLevelName] NVARCHAR(50) NOT NULL,
    PRIMARY KEY ([UserLevelID])
);

CREATE TABLE [dbo].[UserLevelPermissions] (
    [UserLevelID] INT NOT NULL,
    [TableName] NVARCHAR(255) NOT NULL,
    [Permission] INT NOT NULL,
    PRIMARY KEY ([UserLevelID], [TableName])
);

CREATE TABLE [dbo].[Agents] (
    [AgentID] INT IDENTITY(1,1) PRIMARY KEY,
    [AgentName_Unused] NVARCHAR(50) NULL
);

CREATE TABLE [dbo].[Company] (
    [CompanyID] INT IDENTITY(1,1) PRIMARY KEY,
    [Name_Unused] NVARCHAR(50) NULL,
    [AgentID] INT NULL
);

CREATE TABLE [dbo].[Client] (
    [ClientID] INT IDENTITY(1,1) PRIMARY KEY,
    [ClientName] NVARCHAR(50) NULL
);

CREATE TABLE [dbo].[UserType] (
    [UserTypeID] INT IDENTITY(1,1) PRIMARY KEY,
    [UserTypeName] NVARCHAR(50) NULL,
    [Show] BIT NULL
);

CREATE TABLE [dbo].[Language] (
    [LanguageID] INT IDENTITY(1,1) PRIMARY KEY,
    [LanguageName] NVARCHAR(50) NULL
);

CREATE TABLE [dbo].[Currency] (
    [CurrencyID] INT IDENTITY(1,1) PRIMARY KEY,
    [Name_Unused] NVARCHAR(50) NULL,
    [ISO_Name] NVARCHAR(10) NULL,
    [Symbol] NVARCHAR(10) NULL,
    [Show] BIT NULL,
    [UserID_Add] INT NULL,
    [Date_Add] DATETIME NULL,
    [UserID_Edit] INT NULL,
    [Date_Edit] DATETIME NULL
);

CREATE TABLE [dbo].[CityDictionary] (
    [DictionaryID] INT IDENTITY(1,1) PRIMARY KEY,
    [CityID] INT NULL,
    [LanguageID] INT NULL,
    [Name] NVARCHAR(255) NULL,
    [Summary] NTEXT NULL,
    [Details] NTEXT NULL,
    [UserID_Add] INT NULL,
    [Date_Add] DATETIME NULL,
    [UserID_Edit] INT NULL,
    [Date_Edit] DATETIME NULL
);

CREATE TABLE [dbo].[ClientCompany] (
    [ClientCompanyID] INT IDENTITY(1,1) PRIMARY KEY,
    [ClientID] INT NULL,
    [CompanyID] INT NULL,
    [Date_Add] DATETIME NULL
);

CREATE TABLE [dbo].[SocialNetwork] (
    [SocialNetworkID] INT IDENTITY(1,1) PRIMARY KEY,
    [SocialNetworkName] NVARCHAR(50) NULL,
    [SocialNetworkIcon] NVARCHAR(255) NULL,
    [UserID_Add] INT NULL,
    [Date_Add] DATETIME NULL,
    [UserID_Edit] INT NULL,
    [Date_Edit] DATETIME NULL
);

CREATE TABLE [dbo].[WebsiteInfoSocialNetwork] (
    [WebsiteInfoSocialNetworkID] INT IDENTITY(1,1) PRIMARY KEY,
    [SocialNetworkID] INT NULL,
    [Link] NVARCHAR(255) NULL,
    [Sort] INT NULL,
    [Show] BIT NULL
);

CREATE TABLE [dbo].[CompanyFAQ] (
    [CompanyFAQID] INT IDENTITY(1,1) PRIMARY KEY,
    [FAQName_Unused] NVARCHAR(255) NULL,
    [Sort] INT NULL,
    [Show] BIT NULL,
    [UserID_Add] INT NULL,
    [Date_Add] DATETIME NULL,
    [UserID_Edit] INT NULL,
    [Date_Edit] DATETIME NULL
);

CREATE TABLE [dbo].[CompanyFAQDictionary] (
    [DictionaryID] INT IDENTITY(1,1) PRIMARY KEY,
    [CompanyFAQID] INT NULL,
    [LanguageID] INT NULL,
    [Question] NTEXT NULL,
    [Answer] NTEXT NULL
);

CREATE TABLE [dbo].[CompanyVideosType] (
    [CompanyVideosTypeID] INT IDENTITY(1,1) PRIMARY KEY,
    [TypeName] NVARCHAR(50) NULL,
    [Sort] INT NULL,
    [Show] BIT NULL,
    [UserID_Add] INT NULL,
    [Date_Add] DATETIME NULL,
    [UserID_Edit] INT NULL,
    [Date_Edit] DATETIME NULL
);

CREATE TABLE [dbo].[FlightCompany] (
    [FlightCompanyID] INT IDENTITY(1,1) PRIMARY KEY,
    [Name_Unsed] NVARCHAR(50) NULL,
    [Show] BIT NULL,
    [Sort] INT NULL,
    [UserID_Add] INT NULL,
    [Date_Add] DATETIME NULL,
    [UserID_Edit] INT NULL,
    [Date_Edit] DATETIME NULL
);

CREATE TABLE [dbo].[FlightCompanyDictionary] (
    [DictionaryID] INT IDENTITY(1,1) PRIMARY KEY,
    [FlightCompanyID] INT NULL,
    [LanguageID] INT NULL,
    [Name] NVARCHAR(50) NULL
);

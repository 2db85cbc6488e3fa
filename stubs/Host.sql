-- Stands in for the host's database: what DotNetNuke and SQL Server provide and the module's SQL reads.

-- SQL Server's LEN: length without trailing spaces; NULL gives NULL.
CREATE FUNCTION LEN(s LONGTEXT) RETURNS INT DETERMINISTIC RETURN CHAR_LENGTH(RTRIM(s));

-- DotNetNuke's users (the columns that the module reads).
CREATE TABLE Users (
  UserID INT AUTO_INCREMENT PRIMARY KEY,
  Username VARCHAR(100),
  Firstname VARCHAR(50),
  Lastname VARCHAR(50),
  IsSuperUser BOOLEAN,
  AffiliateID INT,
  Email VARCHAR(256),
  DisplayName VARCHAR(128),
  UpdatePassword BOOLEAN,
  LastIPAddress VARCHAR(50),
  IsDeleted BOOLEAN,
  CreatedByUserID INT,
  CreatedOnDate DATETIME,
  LastModifiedByUserID INT,
  LastModifiedOnDate DATETIME,
  PasswordResetToken CHAR(36),
  PasswordResetExpiration DATETIME
);

-- DotNetNuke's modules, with their titles (the columns that the module reads).
CREATE TABLE Modules (
  ModuleID INT AUTO_INCREMENT PRIMARY KEY,
  ModuleDefID INT,
  ModuleTitle VARCHAR(256),
  AllTabs BOOLEAN,
  IsDeleted BOOLEAN,
  InheritViewPermissions BOOLEAN,
  Header TEXT,
  Footer TEXT,
  StartDate DATETIME,
  EndDate DATETIME,
  PortalID INT
);

-- DotNetNuke's portal settings: one value per portal and name.
CREATE TABLE PortalSettings (
  PortalID INT,
  SettingName VARCHAR(50),
  SettingValue TEXT,
  PRIMARY KEY (PortalID, SettingName)
);

-- DotNetNuke's portals and their localized texts (the columns that the module reads), and the view over them.
CREATE TABLE Portals (
  PortalID INT AUTO_INCREMENT PRIMARY KEY,
  ExpiryDate DATETIME,
  UserRegistration INT,
  BannerAdvertising INT,
  AdministratorId INT,
  Currency VARCHAR(3),
  HostFee INT,
  HostSpace INT,
  AdministratorRoleId INT,
  RegisteredRoleId INT,
  GUID CHAR(36),
  PaymentProcessor VARCHAR(50),
  ProcessorUserId VARCHAR(100),
  ProcessorPassword VARCHAR(100),
  SiteLogHistory INT,
  DefaultLanguage VARCHAR(10),
  TimezoneOffset INT,
  HomeDirectory VARCHAR(100),
  PageQuota INT,
  UserQuota INT,
  CreatedByUserID INT,
  CreatedOnDate DATETIME,
  LastModifiedByUserID INT,
  LastModifiedOnDate DATETIME,
  PortalGroupID INT
);

CREATE TABLE PortalLocalization (
  PortalID INT,
  CultureCode VARCHAR(10),
  PortalName VARCHAR(128),
  LogoFile VARCHAR(50),
  FooterText VARCHAR(100),
  Description VARCHAR(500),
  KeyWords VARCHAR(500),
  BackgroundFile VARCHAR(50),
  HomeTabId INT,
  LoginTabId INT,
  UserTabId INT,
  AdminTabId INT,
  SplashTabId INT,
  CreatedByUserID INT,
  CreatedOnDate DATETIME,
  LastModifiedByUserID INT,
  LastModifiedOnDate DATETIME,
  RegisterTabId INT,
  SearchTabId INT,
  Custom404TabId INT,
  Custom500TabId INT,
  PRIMARY KEY (PortalID, CultureCode)
);

CREATE VIEW vw_Portals AS
  SELECT p.*, l.CultureCode, l.PortalName, l.LogoFile, l.FooterText, l.Description, l.KeyWords, l.BackgroundFile,
         l.HomeTabId, l.LoginTabId, l.UserTabId, l.AdminTabId, l.SplashTabId, l.RegisterTabId, l.SearchTabId,
         l.Custom404TabId, l.Custom500TabId
  FROM Portals p LEFT JOIN PortalLocalization l ON l.PortalID = p.PortalID AND l.CultureCode = p.DefaultLanguage;

-- DotNetNuke's procedure: the vw_Portals row of a portal.
CREATE PROCEDURE GetPortalByPortalAliasID(p_PortalID INT)
  SELECT * FROM vw_Portals WHERE PortalID = p_PortalID;

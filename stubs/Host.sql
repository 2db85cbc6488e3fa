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

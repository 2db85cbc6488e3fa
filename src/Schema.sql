-- The module's own tables, views and stored procedures (MariaDB).

CREATE TABLE CYTEREL_Link_Categories (
  linkCategoryID INT AUTO_INCREMENT PRIMARY KEY,
  Category VARCHAR(255)
);

CREATE TABLE CYTEREL_Links (
  linkID INT AUTO_INCREMENT PRIMARY KEY,
  ModuleID INT,
  PortalID INT,
  linkCategoryID INT,
  isApproved BOOLEAN,
  linkTitle VARCHAR(255),
  linkURL VARCHAR(1024),
  newTitle VARCHAR(255),
  newULR VARCHAR(1024),
  lastUpdatedBy INT,
  lastUpdatedDate DATETIME,
  lastApprovedBy INT,
  lastApprovedDate DATETIME
);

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

CREATE TABLE CYTEREL_Members (
  memberID INT AUTO_INCREMENT PRIMARY KEY,
  UserID INT,
  IsActive BOOLEAN,
  IsAdmin BOOLEAN,
  displayname TEXT,
  displaylocaiton TEXT,
  firstname TEXT,
  lastname TEXT,
  propername TEXT,
  email TEXT,
  spouse TEXT,
  children TEXT,
  middle_initial TEXT,
  phone TEXT,
  phoneShow BOOLEAN,
  phone2 TEXT,
  phone2Show BOOLEAN,
  phone3 TEXT,
  phone3Show BOOLEAN,
  phone4 TEXT,
  phone4Show BOOLEAN,
  home TEXT,
  cell TEXT,
  cellShow BOOLEAN,
  fax TEXT,
  faxShow BOOLEAN,
  address TEXT,
  city TEXT,
  state TEXT,
  zip TEXT,
  imgURL TEXT,
  webImage TEXT,
  webImageApproved BOOLEAN,
  birthdate DATETIME,
  po_box TEXT,
  po_city TEXT,
  po_state TEXT,
  po_zip TEXT,
  state_license TEXT,
  show_stateLic BOOLEAN,
  certifications TEXT,
  memberships TEXT,
  homepage_dispalytext TEXT,
  updated_by INT,
  updated_date DATETIME,
  webLocation1 TEXT,
  webLocation2 TEXT,
  webLocation3 TEXT,
  fhpID INT,
  SendRequetsToEmail BOOLEAN,
  SendRequestsToSMS BOOLEAN,
  SMSCarrier TEXT,
  BusinessRole TEXT,
  ReceiveLibraryUpdates BOOLEAN,
  CompanyID INT,
  License1 TEXT,
  License1Show BOOLEAN,
  License2 TEXT,
  License2Show BOOLEAN,
  License3 TEXT,
  License3Show BOOLEAN,
  License4 TEXT,
  License4Show BOOLEAN,
  SignedNonCompete BOOLEAN,
  SignedNonCompeteDate DATETIME,
  DisplayOnWeb BOOLEAN,
  SortPriority INT,
  insurance_proof BOOLEAN,
  insurance_titleorcarrier TEXT,
  insurance_startdate DATETIME,
  insurance_expdate DATETIME,
  insurance_genliability TEXT,
  insurance_genaggregate TEXT,
  insurance_prodcomp TEXT,
  insurance_personalinjury TEXT,
  insurance_eachoccur TEXT,
  insurance_fire TEXT,
  insurance_medical TEXT,
  insurance_proffliability TEXT,
  insurance_onfile BOOLEAN,
  IsStaff BOOLEAN,
  insurance_additioninfo TEXT,
  -- Set by the site; MembersInfo does not map them. The renewal list reads them.
  ContractDate DATETIME,
  Term INT
);

CREATE TABLE CYTEREL_CompanyInfo (
  CompanyID INT AUTO_INCREMENT PRIMARY KEY,
  PortalID INT,
  IsCYTEREL BOOLEAN,
  IsActive BOOLEAN,
  hasWebsite BOOLEAN,
  web_address TEXT,
  corp_name TEXT,
  showcorp_name BOOLEAN,
  guarnty_received BOOLEAN,
  address TEXT,
  city TEXT,
  state TEXT,
  zip TEXT,
  ups_address TEXT,
  ups_city TEXT,
  ups_state TEXT,
  ups_zip TEXT,
  shipping_same BOOLEAN,
  performance_rating TEXT,
  franchisee_number TEXT,
  years_annual_meeting TEXT,
  awards TEXT,
  slogan TEXT,
  companyemail TEXT,
  officephone TEXT,
  updated_by INT,
  updated_date DATETIME,
  NonRenew BOOLEAN,
  NonRenewDate DATETIME,
  Termination BOOLEAN,
  TerminationDate DATETIME,
  LeftSystem BOOLEAN,
  LeftSystemDate DATETIME,
  SoldFranchise BOOLEAN,
  SoldFranchiseDate DATETIME,
  SoldFranchiseTo TEXT
);

CREATE VIEW vw_CYTERELRenewalList AS
  SELECT memberID AS MemberID, firstname AS Firstname, lastname AS Lastname, ContractDate,
         DATE_ADD(ContractDate, INTERVAL Term YEAR) AS Renewal, Term, IsActive
  FROM CYTEREL_Members;

CREATE PROCEDURE _CYTEREL_members_GetByPortalID(p_PortalID INT)
  SELECT m.* FROM CYTEREL_Members m JOIN CYTEREL_CompanyInfo c ON c.CompanyID = m.CompanyID
  WHERE c.PortalID = p_PortalID;

CREATE PROCEDURE _CYTEREL_members_GetOwner(p_CompanyID INT)
  SELECT * FROM CYTEREL_Members WHERE CompanyID = p_CompanyID AND BusinessRole = 'Owner';

CREATE PROCEDURE _CYTEREL_members_GetByIsCYTERELIsActive(p_IsCYTEREL BOOLEAN, p_IsActive BOOLEAN)
  SELECT m.* FROM CYTEREL_Members m JOIN CYTEREL_CompanyInfo c ON c.CompanyID = m.CompanyID
  WHERE c.IsCYTEREL = p_IsCYTEREL AND m.IsActive = p_IsActive;

CREATE PROCEDURE _CYTEREL_members_FindFranchisee(p_IsActive VARCHAR(1), p_Firstname VARCHAR(255),
    p_Lastname VARCHAR(255), p_Email VARCHAR(255), p_State VARCHAR(255))
  SELECT * FROM CYTEREL_Members
  WHERE (NULLIF(p_IsActive, '') IS NULL OR IsActive = p_IsActive)
    AND (NULLIF(p_Firstname, '') IS NULL OR firstname = p_Firstname)
    AND (NULLIF(p_Lastname, '') IS NULL OR lastname = p_Lastname)
    AND (NULLIF(p_Email, '') IS NULL OR email = p_Email)
    AND (NULLIF(p_State, '') IS NULL OR state = p_State);

CREATE PROCEDURE _CYTEREL_members_GetExpiredInsurance(p_CurrentDate DATETIME)
  SELECT * FROM CYTEREL_Members WHERE insurance_expdate < p_CurrentDate;

CREATE PROCEDURE _CYTEREL_members_CheckUserName(p_Username VARCHAR(255))
  SELECT * FROM Users WHERE Username = p_Username;

CREATE PROCEDURE _CYTEREL_members_GetModuleByName(p_ModuleTitle VARCHAR(255), p_PortalID INT)
  SELECT * FROM Modules WHERE ModuleTitle = p_ModuleTitle AND PortalID = p_PortalID;

CREATE TABLE CYTEREL_members_notes (
  noteID INT AUTO_INCREMENT PRIMARY KEY,
  memberID INT,
  CompanyID INT,
  note TEXT,
  IsNews BOOLEAN,
  IsAlert BOOLEAN,
  addedDate DATETIME,
  addedBy INT
);

CREATE TABLE CYTEREL_Members_Certlink (
  certlinkID INT AUTO_INCREMENT PRIMARY KEY,
  memberID INT,
  CompanyID INT,
  certID INT,
  EffectiveDate DATETIME,
  Title TEXT,
  verificationURL TEXT,
  display BOOLEAN,
  isApproved BOOLEAN
);

CREATE TABLE CYTEREL_members_serviceslink (
  ServicesLinkID INT AUTO_INCREMENT PRIMARY KEY,
  servicesID INT,
  MemberID INT,
  CompanyID INT,
  DateAdded DATETIME
);

CREATE TABLE CYTEREL_Members_CountyLink (
  CountyLinkID INT AUTO_INCREMENT PRIMARY KEY,
  MemberID INT,
  CompanyID INT,
  MemberTerritoryID INT,
  County TEXT
);

CREATE TABLE CYTEREL_Members_Mapink (
  MapLinkID INT AUTO_INCREMENT PRIMARY KEY,
  MemberID INT,
  CompanyID INT,
  MemberTerritoryID INT,
  MapURL TEXT,
  MapDescriptions TEXT
);

CREATE TABLE CYTEREL_members_statelink (
  StateLinkID INT AUTO_INCREMENT PRIMARY KEY,
  MemberID INT,
  MemberTerritoryID INT,
  CompanyID INT,
  State TEXT
);

-- Postal codes, loaded by the site. Country is 'USA' or 'Canada'.
CREATE TABLE CYTEREL_ZipCodes (
  ZipCode VARCHAR(10),
  City TEXT,
  County TEXT,
  State TEXT,
  Country VARCHAR(10),
  Latitude DOUBLE,
  Longitude DOUBLE,
  PRIMARY KEY (ZipCode, Country)
);

-- Members whose postal code lies in the given city, county and state of a country; an empty or NULL term matches any.
CREATE PROCEDURE _CYTEREL_members_FindByCityCountyState(p_Country VARCHAR(10), p_City TEXT, p_County TEXT, p_State TEXT)
  SELECT m.memberID, c.PortalID, m.firstname, m.lastname, m.displayname, m.displaylocaiton, c.corp_name, m.propername,
         m.email, m.phone, m.phoneShow, m.phone2, m.phone2Show, m.phone3, m.phone3Show, m.phone4, m.phone4Show,
         m.cell, m.cellShow, m.webLocation1, m.webLocation2, m.webLocation3
  FROM CYTEREL_Members m
  JOIN CYTEREL_CompanyInfo c ON c.CompanyID = m.CompanyID
  JOIN CYTEREL_ZipCodes z ON z.ZipCode = m.zip AND z.Country = p_Country
  WHERE (NULLIF(p_City, '') IS NULL OR z.City = p_City)
    AND (NULLIF(p_County, '') IS NULL OR z.County = p_County)
    AND (NULLIF(p_State, '') IS NULL OR z.State = p_State);

CREATE PROCEDURE _CYTEREL_members_FindByCityCountyStateUSA(p_City TEXT, p_County TEXT, p_State TEXT)
  CALL _CYTEREL_members_FindByCityCountyState('USA', p_City, p_County, p_State);

CREATE PROCEDURE _CYTEREL_members_FindByCityCountyStateCanada(p_City TEXT, p_County TEXT, p_State TEXT)
  CALL _CYTEREL_members_FindByCityCountyState('Canada', p_City, p_County, p_State);

-- Active members whose postal code lies within p_Miles of p_Zip in a country (great-circle distance), nearest first.
CREATE PROCEDURE _CYTEREL_members_FindClose(p_Country VARCHAR(10), p_Zip VARCHAR(10), p_Miles INT)
  SELECT * FROM (
    SELECT m.memberID, c.PortalID, m.firstname, m.lastname, m.displayname, m.displaylocaiton, c.corp_name, m.propername,
           m.email, m.phone, m.phoneShow, m.phone2, m.phone2Show, m.phone3, m.phone3Show, m.phone4, m.phone4Show,
           m.cell, m.cellShow, m.webLocation1, m.webLocation2, m.webLocation3,
           ROUND(3959 * ACOS(LEAST(1, COS(RADIANS(o.Latitude)) * COS(RADIANS(z.Latitude)) * COS(RADIANS(z.Longitude - o.Longitude))
                                    + SIN(RADIANS(o.Latitude)) * SIN(RADIANS(z.Latitude)))), 1) AS miles
    FROM CYTEREL_Members m
    JOIN CYTEREL_CompanyInfo c ON c.CompanyID = m.CompanyID
    JOIN CYTEREL_ZipCodes z ON z.ZipCode = m.zip AND z.Country = p_Country
    JOIN CYTEREL_ZipCodes o ON o.ZipCode = p_Zip AND o.Country = p_Country
    WHERE m.IsActive = 1) AS found
  WHERE miles <= p_Miles
  ORDER BY miles;

CREATE PROCEDURE _CYTEREL_members_FindCloseUSA(p_Zip VARCHAR(10), p_Miles INT)
  CALL _CYTEREL_members_FindClose('USA', p_Zip, p_Miles);

CREATE PROCEDURE _CYTEREL_members_FindCloseCanada(p_Zip VARCHAR(10), p_Miles INT)
  CALL _CYTEREL_members_FindClose('Canada', p_Zip, p_Miles);

CREATE TABLE CYTERELForum_Groups (
  GroupID INT AUTO_INCREMENT PRIMARY KEY,
  PortalID INT,
  GroupName TEXT,
  GroupDescription TEXT,
  SortOrder INT
);

CREATE TABLE CYTERELForum_Forums (
  ForumID INT AUTO_INCREMENT PRIMARY KEY,
  GroupID INT,
  IsAdmin BOOLEAN,
  ForumName TEXT,
  ForumDescription TEXT,
  TotalThreads INT,
  TotalPosts INT,
  LastPostBy INT,
  LastPostDate DATETIME,
  SortOrder INT,
  IsLocked BOOLEAN
);

CREATE TABLE CYTERELForum_Threads (
  ThreadID INT AUTO_INCREMENT PRIMARY KEY,
  ParentThread INT,
  ForumID INT,
  IsLocked BOOLEAN,
  IsPinned BOOLEAN,
  Views INT,
  Replies INT,
  LastPostedBy INT,
  LastPostedDate DATETIME,
  UserID INT,
  ActiveThread BOOLEAN,
  ThreadDate DATETIME,
  ThreadSubject TEXT,
  ThreadBody TEXT,
  ThreadImage TEXT,
  UpdatedDate DATETIME,
  UpdatedBy INT
);

CREATE TABLE CYTERELForum_Read (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  UserID INT,
  ForumID INT,
  ThreadID INT,
  LastViewed DATETIME
);

CREATE TABLE CYTERELForum_Notification (
  NotificationID INT AUTO_INCREMENT PRIMARY KEY,
  ThreadID INT,
  UserID INT,
  CreatedDate DATETIME
);

-- The forum's threads under a parent thread that the user has no read mark for, or that were posted to after it.
CREATE PROCEDURE _CYTERELForum_Threads_GetUnReadThreads(p_ForumID INT, p_ParentThreadID INT, p_UserID INT)
  SELECT t.* FROM CYTERELForum_Threads t
  LEFT JOIN CYTERELForum_Read r ON r.ThreadID = t.ThreadID AND r.UserID = p_UserID
  WHERE t.ForumID = p_ForumID AND t.ParentThread = p_ParentThreadID
    AND (r.ID IS NULL OR t.LastPostedDate > r.LastViewed);

CREATE TABLE CYTEREL_Marketingr (
  marketingID INT AUTO_INCREMENT PRIMARY KEY,
  NPIfirstEmailSubject TEXT,
  NPIfirstEmail TEXT,
  NPIsecondEmailSubject TEXT,
  NPIsecondEmail TEXT,
  NPIthirdEmailSubject TEXT,
  NPIthirdEmail TEXT,
  NPIforthEmailSubject TEXT,
  NPIforthEmail TEXT,
  GPIfirstEmailSubject TEXT,
  GPIfirstEmail TEXT,
  GPIsecondEmailSubject TEXT,
  GPIsecondEmail TEXT,
  GPIthirdEmailSubject TEXT,
  GPIthirdEmail TEXT,
  GPIforthEmailSubject TEXT,
  GPIforthEmail TEXT,
  CYTERELEmail TEXT,
  ALTEVIAEmail TEXT
);

CREATE TABLE CYTEREL_Marketing_Type (
  TypeID INT AUTO_INCREMENT PRIMARY KEY,
  Name TEXT,
  Active BOOLEAN,
  CreatedDate DATETIME,
  CreatedByUser INT,
  LastUpdatedDate DATETIME,
  LastUpdatedByUser INT
);

CREATE TABLE CYTEREL_Marketing_Version (
  VersionID INT AUTO_INCREMENT PRIMARY KEY,
  TypeID INT,
  Name TEXT,
  HTMLContent TEXT,
  Active BOOLEAN,
  IsCYTEREL BOOLEAN,
  CreatedDate DATETIME,
  CreatedByUser INT,
  LastUpdatedDate DATETIME,
  LastUpdatedByUser INT
);

CREATE TABLE CYTEREL_Marketing_Header (
  HeaderID INT AUTO_INCREMENT PRIMARY KEY,
  HeaderName TEXT,
  HTMLContent TEXT,
  MemberID INT,
  IsActive BOOLEAN,
  IsCYTEREL BOOLEAN,
  CreatedDate DATETIME,
  CreatedByUser INT,
  LastUpdatedDate DATETIME,
  LastUpdatedByUser INT
);

CREATE TABLE CYTEREL_frachisee_changes (
  changedID INT AUTO_INCREMENT PRIMARY KEY,
  DateChanged DATETIME,
  memberID INT,
  PortalName TEXT,
  FranchiseeName TEXT,
  ProfileSection TEXT,
  Changes TEXT
);

-- A type's versions, with the type's name.
CREATE PROCEDURE _CYTEREL_marketing_version_GetAllWithTypeName(p_TypeID INT)
  SELECT v.*, t.Name AS TypeName FROM CYTEREL_Marketing_Version v
  JOIN CYTEREL_Marketing_Type t ON t.TypeID = v.TypeID
  WHERE v.TypeID = p_TypeID;

-- Every header, with its member's display name (none for the global headers, MemberID 0).
CREATE PROCEDURE _CYTEREL_marketing_header_GetHeadersWithMemberName()
  SELECT h.*, m.displayname AS MemberName FROM CYTEREL_Marketing_Header h
  LEFT JOIN CYTEREL_Members m ON m.memberID = h.MemberID;

CREATE TABLE CYTEREL_Content (
  ModuleID INT AUTO_INCREMENT PRIMARY KEY,
  PortalID INT,
  currentContent TEXT,
  newContent TEXT,
  currentTeaser TEXT,
  newTeaser TEXT,
  needsApproval BOOLEAN,
  notes TEXT,
  submittedByID INT,
  submittedByDate DATETIME,
  updatedByID INT,
  updatedByDate DATETIME,
  approvedByID INT,
  approvedByDate DATETIME
);

CREATE TABLE CYTEREL_Faqs (
  faqID INT AUTO_INCREMENT PRIMARY KEY,
  ModuleID INT,
  PortalID INT,
  isApproved BOOLEAN,
  Question TEXT,
  Answer TEXT,
  newQuestion TEXT,
  newAnswer TEXT,
  lastUpdatedBy INT,
  lastUpdatedDate DATETIME,
  lastApprovedBy INT,
  lastApprovedDate DATETIME,
  sentBy INT
);

CREATE TABLE CYTEREL_FHP (
  fhpID INT AUTO_INCREMENT PRIMARY KEY,
  hpTitle TEXT,
  hpText TEXT,
  PortalID INT
);

-- Copies the source portal's content as new rows of the destination portal.
CREATE PROCEDURE _CYTEREL_content_CopyContent(p_SourcePortalID INT, p_DestinationPortalID INT)
  INSERT INTO CYTEREL_Content (PortalID, currentContent, newContent, currentTeaser, newTeaser, needsApproval, notes,
                               submittedByID, submittedByDate, updatedByID, updatedByDate, approvedByID, approvedByDate)
  SELECT p_DestinationPortalID, currentContent, newContent, currentTeaser, newTeaser, needsApproval, notes,
         submittedByID, submittedByDate, updatedByID, updatedByDate, approvedByID, approvedByDate
  FROM CYTEREL_Content WHERE PortalID = p_SourcePortalID;

CREATE PROCEDURE _CYTEREL_content_DeleteAllContent(p_PortalID INT)
  DELETE FROM CYTEREL_Content WHERE PortalID = p_PortalID;

-- Sets the portal's setting 'State', replacing an earlier one.
CREATE PROCEDURE _CYTEREL_content_SetStateSettings(p_PortalID INT, p_State TEXT)
  REPLACE INTO PortalSettings (PortalID, SettingName, SettingValue) VALUES (p_PortalID, 'State', p_State);

CREATE PROCEDURE _CYTEREL_content_GetModulesByPortal(p_PortalID INT)
  SELECT * FROM Modules WHERE PortalID = p_PortalID;

-- Copies the source portal's FAQs as new rows of the destination portal.
CREATE PROCEDURE _CYTEREL_faqs_CopyFaqs(p_SourcePortalID INT, p_DestinationPortalID INT)
  INSERT INTO CYTEREL_Faqs (ModuleID, PortalID, isApproved, Question, Answer, newQuestion, newAnswer,
                            lastUpdatedBy, lastUpdatedDate, lastApprovedBy, lastApprovedDate, sentBy)
  SELECT ModuleID, p_DestinationPortalID, isApproved, Question, Answer, newQuestion, newAnswer,
         lastUpdatedBy, lastUpdatedDate, lastApprovedBy, lastApprovedDate, sentBy
  FROM CYTEREL_Faqs WHERE PortalID = p_SourcePortalID;

-- The portal's modules that hold FAQs.
CREATE PROCEDURE _CYTEREL_faqs_GetModulesByPortalID(p_PortalID INT)
  SELECT m.ModuleID, m.ModuleDefID, m.ModuleTitle, m.PortalID FROM Modules m
  WHERE m.PortalID = p_PortalID AND EXISTS (SELECT 1 FROM CYTEREL_Faqs f WHERE f.ModuleID = m.ModuleID);

-- Copies the source portal's links as new rows of the destination portal.
CREATE PROCEDURE _CYTEREL_links_CopyLinks(p_sourcePortalID INT, p_destinationPortalID INT)
  INSERT INTO CYTEREL_Links (ModuleID, PortalID, linkCategoryID, isApproved, linkTitle, linkURL, newTitle, newULR,
                             lastUpdatedBy, lastUpdatedDate, lastApprovedBy, lastApprovedDate)
  SELECT ModuleID, p_destinationPortalID, linkCategoryID, isApproved, linkTitle, linkURL, newTitle, newULR,
         lastUpdatedBy, lastUpdatedDate, lastApprovedBy, lastApprovedDate
  FROM CYTEREL_Links WHERE PortalID = p_sourcePortalID;

CREATE TABLE CYTEREL_Alerts (
  alertID INT AUTO_INCREMENT PRIMARY KEY,
  PortalID INT,
  UserID INT,
  Archived BOOLEAN,
  ArchivedBy INT,
  AlertDate DATETIME,
  Subject TEXT,
  Body TEXT,
  Type TEXT,
  SentDate DATETIME,
  SentBy INT
);

CREATE TABLE CYTEREL_Newsletter (
  newsLetterID INT AUTO_INCREMENT PRIMARY KEY,
  PortalID INT,
  ModuleID INT,
  isCYTEREL BOOLEAN,
  newsletterTitle TEXT,
  newsletterDescription TEXT,
  newsletterDate DATETIME,
  newsletterContent TEXT,
  newsletterAContent TEXT,
  newsLetterADate DATETIME,
  newsletterAtitle TEXT,
  newsLetterBContent TEXT,
  newsLetterBDate DATETIME,
  newsLetterBtitle TEXT,
  newsLetterCContent TEXT,
  newsLetterCDate DATETIME,
  newsLetterCtitle TEXT,
  newsLetterDContent TEXT,
  newsLetterDDate DATETIME,
  newsLetterDtitle TEXT,
  newsUpdatedDate DATETIME,
  newsUpdatedBy INT
);

CREATE TABLE CYTEREL_GetAQuote (
  quoteID INT AUTO_INCREMENT PRIMARY KEY,
  PortalID INT,
  ModuleID INT,
  name TEXT,
  address TEXT,
  city TEXT,
  state TEXT,
  zip TEXT,
  email TEXT,
  workphone TEXT,
  homephone TEXT,
  homestate TEXT,
  comments TEXT,
  ddate DATETIME
);

CREATE TABLE CYTEREL_Resources (
  resourceID INT AUTO_INCREMENT PRIMARY KEY,
  ModuleID INT,
  categoryID INT,
  PortalID INT,
  Type TEXT,
  Content TEXT,
  Title TEXT,
  Description TEXT,
  FileName TEXT,
  DateUpdated DATETIME,
  UpdatedBy INT,
  DateAdded DATETIME,
  AddedBy INT,
  dSource TEXT,
  displayCYTEREL BOOLEAN,
  displayGPI BOOLEAN
);

CREATE TABLE CYTEREL_Resources_Categories (
  categoryID INT AUTO_INCREMENT PRIMARY KEY,
  PortalID INT,
  ModuleID INT,
  parentCategory INT,
  categoryName TEXT,
  dSource TEXT
);

-- Alerts to a user, from a sender, of a type (-1 or empty: any), with both users' display names, newest first.
CREATE PROCEDURE _CYTEREL_alerts_GetAlerts(p_SentTo INT, p_SentFrom INT, p_Type TEXT)
  SELECT a.*, t.DisplayName AS ToName, f.DisplayName AS FromName FROM CYTEREL_Alerts a
  LEFT JOIN Users t ON t.UserID = a.UserID
  LEFT JOIN Users f ON f.UserID = a.SentBy
  WHERE (p_SentTo = -1 OR a.UserID = p_SentTo)
    AND (p_SentFrom = -1 OR a.SentBy = p_SentFrom)
    AND (NULLIF(p_Type, '') IS NULL OR a.Type = p_Type)
  ORDER BY a.SentDate DESC, a.alertID DESC;

-- The newsletters of that day whose isCYTEREL is '1' or '0'.
CREATE PROCEDURE _CYTEREL_newsLetter_GetByDate(p_NewsletterDate DATETIME, p_IsCYTEREL VARCHAR(1))
  SELECT * FROM CYTEREL_Newsletter
  WHERE DATE(newsletterDate) = DATE(p_NewsletterDate) AND isCYTEREL = p_IsCYTEREL;

-- The category's resources with these display flags ('1', '0', empty: any) whose title or description holds the text.
CREATE PROCEDURE _CYTEREL_Resources_GetCurrentResources(p_CategoryID INT, p_DisplayCYTEREL VARCHAR(1), p_DisplayGPI VARCHAR(1), p_SearchText TEXT)
  SELECT * FROM CYTEREL_Resources
  WHERE categoryID = p_CategoryID
    AND (NULLIF(p_DisplayCYTEREL, '') IS NULL OR displayCYTEREL = p_DisplayCYTEREL)
    AND (NULLIF(p_DisplayGPI, '') IS NULL OR displayGPI = p_DisplayGPI)
    AND (NULLIF(p_SearchText, '') IS NULL OR Title LIKE CONCAT('%', p_SearchText, '%') OR Description LIKE CONCAT('%', p_SearchText, '%'));

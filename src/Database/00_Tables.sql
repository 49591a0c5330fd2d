-- The company database's tables that the library's procedures and SQL read, in their plainest
-- form (MariaDB, sql_mode MSSQL). Keys are uniqueidentifiers held as CHAR(36); MxCmp is the company.

-- The company row also holds what clsRASSas.SetCompanyVariablesFromDatarow reads.
CREATE TABLE IF NOT EXISTS aipsSerialsActiveCompany (
  PK_aipsSerialsActiveCompany CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL, EntityID NVARCHAR(50),
  CompanyCode NVARCHAR(50), Title NVARCHAR(250), Category NVARCHAR(250), SubCategory NVARCHAR(250), Status NVARCHAR(10) DEFAULT 'a',
  CompanyType NVARCHAR(50), IndustryType NVARCHAR(50), TAXType NVARCHAR(50), GSTRegistration NVARCHAR(50), GSTIN NVARCHAR(20),
  GSTSTATE NVARCHAR(50), PAN NVARCHAR(20), TAN NVARCHAR(20), CIN NVARCHAR(30), SHOPACTNO NVARCHAR(50), UDYAMNO NVARCHAR(50),
  FSSAI NVARCHAR(50), IEC NVARCHAR(50), DRUGLICENSE NVARCHAR(50), fyBegin DATETIME, boBegin DATETIME,
  QTY1Enabled BIT NOT NULL DEFAULT 1, QTY1FORMAT NVARCHAR(10) DEFAULT '0.00', QTY2Enabled BIT NOT NULL DEFAULT 0,
  QTY2FORMAT NVARCHAR(10) DEFAULT '0.00', QTY3Enabled BIT NOT NULL DEFAULT 0, QTY3FORMAT NVARCHAR(10) DEFAULT '0.00',
  AMTMASK NVARCHAR(10) DEFAULT 'n2', TSPREFIX NVARCHAR(10), CreatedOn DATETIME DEFAULT CURRENT_TIMESTAMP);

-- Locations; MxLOC, Category, SubCategory and Status are read by SetLocationVariablesFromDatarow.
CREATE TABLE IF NOT EXISTS aipsSerialsActiveLocations (
  PK_aipsSerialsActiveLocations CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  LocationCode NVARCHAR(50), Title NVARCHAR(250), MxLOC CHAR(36), Category NVARCHAR(250), SubCategory NVARCHAR(250), Status NVARCHAR(10) DEFAULT 'a');

CREATE TABLE IF NOT EXISTS aipsSerialsActiveDepartments (
  PK_aipsSerialsActiveDepartments CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  DepartmentCode NVARCHAR(50), Title NVARCHAR(250));

CREATE TABLE IF NOT EXISTS aipsSerialsActiveCustomers (
  PK_aipsSerialsActiveCustomers CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  CustomerCode NVARCHAR(50), Title NVARCHAR(250));

CREATE TABLE IF NOT EXISTS aipsSerialsActiveSuppliers (
  PK_aipsSerialsActiveSuppliers CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  SupplierCode NVARCHAR(50), Title NVARCHAR(250));

CREATE TABLE IF NOT EXISTS aipsSerialsActiveEmployees (
  PK_aipsSerialsActiveEmployees CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  EmployeeCode NVARCHAR(50), Title NVARCHAR(250));

CREATE TABLE IF NOT EXISTS aipsSerialsActiveRooms (
  PK_aipsSerialsActiveRooms CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  RoomCode NVARCHAR(50), Title NVARCHAR(250));

CREATE TABLE IF NOT EXISTS aipsSerialsActiveTables (
  PK_aipsSerialsActiveTables CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  TableCode NVARCHAR(50), Title NVARCHAR(250));

-- Items carry the record lock (OpenForUpdate, OpenForUser) that PRS_mx_SetOpenForUpdate sets.
CREATE TABLE IF NOT EXISTS aipsSerialsActiveItems (
  PK_aipsSerialsActiveItems CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL, MxDpt CHAR(36),
  EntityID NVARCHAR(50), Code NVARCHAR(50), Title NVARCHAR(250), Category NVARCHAR(250), SubCategory NVARCHAR(250),
  Barcode1 NVARCHAR(100), Barcode2 NVARCHAR(100), Barcode3 NVARCHAR(100), Price DECIMAL(18,2),
  CreatedOn DATETIME DEFAULT CURRENT_TIMESTAMP, OpenForUpdate BIT NOT NULL DEFAULT 0, OpenForUser NVARCHAR(100));

CREATE TABLE IF NOT EXISTS aipsSerialsActiveItemsOpening (
  MxCmp CHAR(36) NOT NULL, DepartmentCode NVARCHAR(50) NOT NULL, ItemCode NVARCHAR(50) NOT NULL,
  TD DATETIME, Qty1 DECIMAL(18,4), Qty2 DECIMAL(18,4), PRIMARY KEY (MxCmp, DepartmentCode, ItemCode));

-- Sub-categories of the supply chain system.
CREATE TABLE IF NOT EXISTS aipsSerials12SCS (
  PK_aipsSerials12SCS CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL,
  Category NVARCHAR(250), CategoryCode NVARCHAR(50), SubCategoryCode NVARCHAR(50), SubCategoryTitle NVARCHAR(250));

-- Report layouts, one per company and report name.
CREATE TABLE IF NOT EXISTS aipsSerials12Rep (
  PK_aipsSerials12Rep CHAR(36) NOT NULL PRIMARY KEY, MxCmp CHAR(36) NOT NULL, TransUI CHAR(36),
  ReportGroup NVARCHAR(100), ReportName NVARCHAR(100) NOT NULL, ReportContent LONGTEXT,
  CreatedOn DATETIME DEFAULT CURRENT_TIMESTAMP, UNIQUE (MxCmp, ReportName));

CREATE TABLE IF NOT EXISTS C_Profile (
  ProfileCode NVARCHAR(50) NOT NULL, ProfileType NVARCHAR(50) NOT NULL, Profile NVARCHAR(250),
  PRIMARY KEY (ProfileType, ProfileCode));

CREATE TABLE IF NOT EXISTS aipsPQRRegisters (
  PK_aipsPQRRegisters CHAR(36) NOT NULL PRIMARY KEY, PQR NVARCHAR(50) NOT NULL, Title NVARCHAR(250),
  Status NVARCHAR(50), CreatedOn DATETIME DEFAULT CURRENT_TIMESTAMP);

CREATE TABLE IF NOT EXISTS mxtestMaster (
  PK_mxtestMaster CHAR(36) NOT NULL PRIMARY KEY, MxM NVARCHAR(50), MxPP NVARCHAR(50), SPN NVARCHAR(50),
  MxLOC NVARCHAR(50), ServerName NVARCHAR(100), MxAU NVARCHAR(50), TD DATETIME DEFAULT CURRENT_TIMESTAMP);

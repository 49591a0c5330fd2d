-- Procedures of the company database that clsTridentSQLServerData and clsPQRSQLServerData call
-- (MariaDB, sql_mode MSSQL). Columns are read through a table alias, since a procedure parameter
-- of the same name would otherwise hide the column.
DELIMITER $$

-- "SELECT COUNT(*)" or "SELECT *" on the rows of a table whose key column and other column have
-- the given values.
CREATE OR REPLACE PROCEDURE spx__SQLP__RowsByTwoColumns(IN ppVerb VARCHAR(20), IN ppTable VARCHAR(300), IN ppKeyColumn VARCHAR(128), IN ppKeyValue VARCHAR(4000),
                                                       IN ppColumn VARCHAR(128), IN ppValue VARCHAR(4000))
BEGIN
  SET @spx__SQLP__Key = ppKeyValue, @spx__SQLP__Value = ppValue;
  SET @spx__SQLP__Text = CONCAT(ppVerb, ' FROM ', spx__SQLP__QuotedName(NULL, ppTable), ' WHERE ', spx__SQLP__QuotedName(NULL, ppKeyColumn),
                                ' = ? AND ', spx__SQLP__QuotedName(NULL, ppColumn), ' = ?');
  PREPARE spx__SQLP__Statement FROM @spx__SQLP__Text;
  EXECUTE spx__SQLP__Statement USING @spx__SQLP__Key, @spx__SQLP__Value;
END$$

-- Sub-categories ------------------------------------------------------------------------------
CREATE OR REPLACE PROCEDURE prs_aipsSerials12SCS_SelectRecordsCategoryCode(IN MxCmp CHAR(36), IN CategoryCode VARCHAR(50))
SELECT * FROM aipsSerials12SCS s WHERE s.MxCmp = MxCmp AND s.CategoryCode = CategoryCode ORDER BY s.SubCategoryTitle$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12SCS_SelectRecords(IN MxCmp CHAR(36))
SELECT * FROM aipsSerials12SCS s WHERE s.MxCmp = MxCmp ORDER BY s.Category, s.SubCategoryTitle$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12SCS_SelectRecordsPK(IN PK_aipsSerials12SCS CHAR(36))
SELECT * FROM aipsSerials12SCS s WHERE s.PK_aipsSerials12SCS = PK_aipsSerials12SCS$$

-- Company and location ------------------------------------------------------------------------
CREATE OR REPLACE PROCEDURE prs_aipsSerialsActiveCompany_Login(IN MxCmp CHAR(36))
SELECT * FROM aipsSerialsActiveCompany c WHERE c.MxCmp = MxCmp$$

-- OptionalCommands 'UI' deletes the record whose key is UI.
CREATE OR REPLACE PROCEDURE prs_aipsSerialsActiveCompany_DeleteRecord(IN UI CHAR(36), IN OptionalCommands VARCHAR(50))
BEGIN
  IF OptionalCommands <> 'UI' THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Unknown OptionalCommands.'; END IF;
  DELETE FROM aipsSerialsActiveCompany WHERE PK_aipsSerialsActiveCompany = UI;
END$$

-- MxLOC is the location's key or its code.
CREATE OR REPLACE PROCEDURE prs_aipsSerialsActiveLocation_Login(IN MxCmp CHAR(36), IN MxLOC VARCHAR(50))
SELECT * FROM aipsSerialsActiveLocations l WHERE l.MxCmp = MxCmp AND (l.PK_aipsSerialsActiveLocations = MxLOC OR l.LocationCode = MxLOC)$$

-- Items ---------------------------------------------------------------------------------------
-- OptionalCommands 'UI' gives the item whose key is UI; 'MxCmp' the items of company UI; any other
-- value all items. Category and SubCategory filter unless '#AllCategory#' / '#AllSubCategory#';
-- CreatedOn lies between BeginDate and EndDate; newest first; TopNRec above 0 keeps that many.
CREATE OR REPLACE PROCEDURE prs_aipsSerialsActiveItems_SelectRecords(IN UI VARCHAR(50), IN TopNRec BIGINT, IN OptionalCommands VARCHAR(50),
    IN Category VARCHAR(250), IN SubCategory VARCHAR(250), IN BeginDate DATETIME, IN EndDate DATETIME, IN Col VARCHAR(50))
BEGIN
  DECLARE keep BIGINT UNSIGNED DEFAULT IF(IFNULL(TopNRec, 0) > 0, TopNRec, 18446744073709551615);
  SELECT * FROM aipsSerialsActiveItems i
   WHERE (OptionalCommands <> 'UI' OR i.PK_aipsSerialsActiveItems = UI)
     AND (OptionalCommands <> 'MxCmp' OR i.MxCmp = UI)
     AND (Category = '#AllCategory#' OR i.Category = Category)
     AND (SubCategory = '#AllSubCategory#' OR i.SubCategory = SubCategory)
     AND i.CreatedOn BETWEEN IFNULL(BeginDate, '1753-01-01') AND IFNULL(EndDate, '9999-12-31')
   ORDER BY i.CreatedOn DESC LIMIT keep;
END$$

CREATE OR REPLACE PROCEDURE prs_aipsSerialsActiveItems_DeleteRecord(IN UI CHAR(36), IN OptionalCommands VARCHAR(50))
BEGIN
  IF OptionalCommands <> 'UI' THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Unknown OptionalCommands.'; END IF;
  DELETE FROM aipsSerialsActiveItems WHERE PK_aipsSerialsActiveItems = UI;
END$$

-- Each barcode update returns the item it changed.
CREATE OR REPLACE PROCEDURE prs_mxItems_UpdateRecord_Barcode1(IN Code VARCHAR(50), IN Barcode1 VARCHAR(100))
BEGIN
  UPDATE aipsSerialsActiveItems i SET i.Barcode1 = Barcode1 WHERE i.Code = Code;
  SELECT * FROM aipsSerialsActiveItems i WHERE i.Code = Code;
END$$

CREATE OR REPLACE PROCEDURE prs_mxItems_UpdateRecord_Barcode2(IN Code VARCHAR(50), IN Barcode2 VARCHAR(100))
BEGIN
  UPDATE aipsSerialsActiveItems i SET i.Barcode2 = Barcode2 WHERE i.Code = Code;
  SELECT * FROM aipsSerialsActiveItems i WHERE i.Code = Code;
END$$

CREATE OR REPLACE PROCEDURE prs_mxItems_UpdateRecord_Barcode3(IN Code VARCHAR(50), IN Barcode3 VARCHAR(100))
BEGIN
  UPDATE aipsSerialsActiveItems i SET i.Barcode3 = Barcode3 WHERE i.Code = Code;
  SELECT * FROM aipsSerialsActiveItems i WHERE i.Code = Code;
END$$

-- Sets the opening quantities of an item in a department, adding the row when there is none.
CREATE OR REPLACE PROCEDURE prs_mxItems_UpdateRecord_Opening(IN MXCMP CHAR(36), IN DepartmentCode VARCHAR(50), IN ItemCode VARCHAR(50),
                                                             IN TD DATETIME, IN Qty1 DECIMAL(18,4), IN Qty2 DECIMAL(18,4))
INSERT INTO aipsSerialsActiveItemsOpening (MxCmp, DepartmentCode, ItemCode, TD, Qty1, Qty2) VALUES (MXCMP, DepartmentCode, ItemCode, TD, Qty1, Qty2)
ON DUPLICATE KEY UPDATE TD = VALUES(TD), Qty1 = VALUES(Qty1), Qty2 = VALUES(Qty2)$$

-- Record lock: marks the row of table ppTable whose key PK_<ppTable> is pk as open for update by a user.
CREATE OR REPLACE PROCEDURE PRS_mx_SetOpenForUpdate(IN ppTable VARCHAR(128), IN pk CHAR(36), IN OpenForUpdate BIT, IN OpenForUser VARCHAR(100))
BEGIN
  SET @spx__SQLP__Lock = OpenForUpdate, @spx__SQLP__User = OpenForUser, @spx__SQLP__Key = pk;
  SET @spx__SQLP__Text = CONCAT('UPDATE ', spx__SQLP__QuotedName(NULL, ppTable), ' SET OpenForUpdate = ?, OpenForUser = ? WHERE ',
                                spx__SQLP__QuotedName(NULL, CONCAT('PK_', ppTable)), ' = ?');
  PREPARE spx__SQLP__Statement FROM @spx__SQLP__Text;
  EXECUTE spx__SQLP__Statement USING @spx__SQLP__Lock, @spx__SQLP__User, @spx__SQLP__Key;
END$$

-- Test master: OptionalCommands 'PK' gives the row with key PK, any other value the rows that match
-- every given filter, with TD between BeginDate and EndDate.
CREATE OR REPLACE PROCEDURE prs_mxtestMaster_SelectRecords(IN OptionalCommands VARCHAR(50), IN PK CHAR(36), IN MxM VARCHAR(50), IN MxPP VARCHAR(50),
    IN SPN VARCHAR(50), IN MxLOC VARCHAR(50), IN ServerName VARCHAR(100), IN MxAU VARCHAR(50), IN BeginDate DATETIME, IN EndDate DATETIME)
SELECT * FROM mxtestMaster t
 WHERE (OptionalCommands <> 'PK' OR t.PK_mxtestMaster = PK)
   AND (OptionalCommands = 'PK' OR ((MxM IS NULL OR t.MxM = MxM) AND (MxPP IS NULL OR t.MxPP = MxPP) AND (SPN IS NULL OR t.SPN = SPN)
        AND (MxLOC IS NULL OR t.MxLOC = MxLOC) AND (ServerName IS NULL OR t.ServerName = ServerName) AND (MxAU IS NULL OR t.MxAU = MxAU)
        AND t.TD BETWEEN IFNULL(NULLIF(BeginDate, '0001-01-01'), '1753-01-01') AND IFNULL(NULLIF(EndDate, '0001-01-01'), '9999-12-31')))$$

-- Table exists and search -----------------------------------------------------------------------
-- The number of rows of mxTable whose EntityID / MxCmp / MxDpt and mxColumn have the given values.
CREATE OR REPLACE PROCEDURE prs_mxTable_RecordExits_EntityID(IN EntityID VARCHAR(50), IN mxTable VARCHAR(128), IN mxColumn VARCHAR(128), IN mxValue VARCHAR(4000))
CALL spx__SQLP__RowsByTwoColumns('SELECT COUNT(*)', mxTable, 'EntityID', EntityID, mxColumn, mxValue)$$

CREATE OR REPLACE PROCEDURE prs_mxTable_RecordExits_MxCmp(IN mxTable VARCHAR(128), IN MxCmp CHAR(36), IN mxColumn VARCHAR(128), IN mxValue VARCHAR(4000))
CALL spx__SQLP__RowsByTwoColumns('SELECT COUNT(*)', mxTable, 'MxCmp', MxCmp, mxColumn, mxValue)$$

CREATE OR REPLACE PROCEDURE prs_mxTable_RecordExits_MxDpt(IN MxDpt CHAR(36), IN mxTable VARCHAR(128), IN mxColumn VARCHAR(128), IN mxValue VARCHAR(4000))
CALL spx__SQLP__RowsByTwoColumns('SELECT COUNT(*)', mxTable, 'MxDpt', MxDpt, mxColumn, mxValue)$$

-- The rows of mxTable of company MxCmp whose mxColumn has the number / flag mxValue.
CREATE OR REPLACE PROCEDURE prs_mxTable_RecordSearch_MxCmp_BIGINT(IN MxCmp CHAR(36), IN mxTable VARCHAR(128), IN mxColumn VARCHAR(128), IN mxValue BIGINT)
CALL spx__SQLP__RowsByTwoColumns('SELECT *', mxTable, 'MxCmp', MxCmp, mxColumn, mxValue)$$

CREATE OR REPLACE PROCEDURE prs_mxTable_RecordSearch_MxCmp_BIT(IN MxCmp CHAR(36), IN mxTable VARCHAR(128), IN mxColumn VARCHAR(128), IN mxValue BIT)
CALL spx__SQLP__RowsByTwoColumns('SELECT *', mxTable, 'MxCmp', MxCmp, mxColumn, CAST(mxValue AS UNSIGNED))$$

-- Report layouts --------------------------------------------------------------------------------
CREATE OR REPLACE PROCEDURE prs_aipsSerials12RepReportInsert(IN MxCmp CHAR(36), IN TransUI CHAR(36), IN ReportGroup VARCHAR(100), IN ReportName VARCHAR(100),
                                                             IN ReportContent LONGTEXT, OUT PK_aipsSerials12Rep CHAR(36))
BEGIN
  SET PK_aipsSerials12Rep = UUID();
  INSERT INTO aipsSerials12Rep (PK_aipsSerials12Rep, MxCmp, TransUI, ReportGroup, ReportName, ReportContent)
  VALUES (PK_aipsSerials12Rep, MxCmp, TransUI, ReportGroup, ReportName, ReportContent);
END$$

-- Copies a layout under the name "<ReportName> - Copy" and gives the copy's key.
CREATE OR REPLACE PROCEDURE prs_aipsSerials12RepReportDuplicate(IN MxCmp CHAR(36), IN ReportName VARCHAR(100), OUT PK_aipsSerials12Rep CHAR(36))
BEGIN
  SET PK_aipsSerials12Rep = UUID();
  INSERT INTO aipsSerials12Rep (PK_aipsSerials12Rep, MxCmp, TransUI, ReportGroup, ReportName, ReportContent)
  SELECT PK_aipsSerials12Rep, r.MxCmp, UUID(), r.ReportGroup, CONCAT(r.ReportName, ' - Copy'), r.ReportContent
    FROM aipsSerials12Rep r WHERE r.MxCmp = MxCmp AND r.ReportName = ReportName;
END$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12RepReportUpdate(IN MxCmp CHAR(36), IN ReportGroup VARCHAR(100), IN ReportName VARCHAR(100), IN ReportContent LONGTEXT)
UPDATE aipsSerials12Rep r SET r.ReportGroup = ReportGroup, r.ReportContent = ReportContent WHERE r.MxCmp = MxCmp AND r.ReportName = ReportName$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12RepReportRename(IN MxCmp CHAR(36), IN OldReportName VARCHAR(100), IN NewReportName VARCHAR(100))
UPDATE aipsSerials12Rep r SET r.ReportName = NewReportName WHERE r.MxCmp = MxCmp AND r.ReportName = OldReportName$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12RepReportDelete(IN MxCmp CHAR(36), IN ReportName VARCHAR(100))
DELETE FROM aipsSerials12Rep WHERE aipsSerials12Rep.MxCmp = MxCmp AND aipsSerials12Rep.ReportName = ReportName$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12RepReportList(IN MxCmp CHAR(36), IN ReportGroup VARCHAR(100))
SELECT r.PK_aipsSerials12Rep, r.ReportGroup, r.ReportName, r.CreatedOn FROM aipsSerials12Rep r
 WHERE r.MxCmp = MxCmp AND r.ReportGroup = ReportGroup ORDER BY r.ReportName$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12RepReportSelect(IN MxCmp CHAR(36), IN ReportName VARCHAR(100), OUT ReportContent LONGTEXT)
SELECT r.ReportContent INTO ReportContent FROM aipsSerials12Rep r WHERE r.MxCmp = MxCmp AND r.ReportName = ReportName$$

-- PQR registers -----------------------------------------------------------------------------------
CREATE OR REPLACE PROCEDURE aipsPQRRegisters_Select(IN PQR VARCHAR(50))
SELECT * FROM aipsPQRRegisters p WHERE p.PQR = PQR ORDER BY p.CreatedOn$$

CREATE OR REPLACE PROCEDURE prs_aipsPQRRegisters_Select(IN PQR VARCHAR(50))
CALL aipsPQRRegisters_Select(PQR)$$

DELIMITER ;

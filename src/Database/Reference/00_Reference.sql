-- The reference database (connection string "MLDNDat") that clsMLDATSQLServerData reads: its
-- tables and procedures (MariaDB, sql_mode MSSQL). Culture is held without its sign (enUS); a
-- Selected_Culture given with it (en-US) matches too.

CREATE TABLE IF NOT EXISTS aipsSerials12 (
  PK_aipsSerials12 CHAR(36) NOT NULL PRIMARY KEY, Culture VARCHAR(10) NOT NULL DEFAULT 'enUS',
  Category NVARCHAR(250), SPN NVARCHAR(50), Code NVARCHAR(50), Title NVARCHAR(250));

CREATE TABLE IF NOT EXISTS WorldCities (
  PK_WorldCities CHAR(36) NOT NULL PRIMARY KEY, Culture VARCHAR(10) NOT NULL DEFAULT 'enUS',
  Country NVARCHAR(250), State NVARCHAR(250), City NVARCHAR(250), Locality NVARCHAR(250));

CREATE TABLE IF NOT EXISTS VehiclesMake (
  PK_VehiclesMake CHAR(36) NOT NULL PRIMARY KEY, Culture VARCHAR(10) NOT NULL DEFAULT 'enUS', Make NVARCHAR(100));

CREATE TABLE IF NOT EXISTS VehiclesModel (
  PK_VehiclesModel CHAR(36) NOT NULL PRIMARY KEY, Culture VARCHAR(10) NOT NULL DEFAULT 'enUS', Make NVARCHAR(100), Model NVARCHAR(100));

DELIMITER $$

-- Every row of the named table.
CREATE OR REPLACE PROCEDURE prs_AnyTable_SelectRecords(IN TableName VARCHAR(300))
BEGIN
  SET @prs_Text = CONCAT('SELECT * FROM `', REPLACE(REPLACE(REPLACE(SUBSTRING_INDEX(TableName, '.', -1), '[', ''), ']', ''), '`', '``'), '`');
  PREPARE prs_Statement FROM @prs_Text;
  EXECUTE prs_Statement;
END$$

-- The results of one SQL statement.
CREATE OR REPLACE PROCEDURE prs_AnyCommand_SelectRecords(IN CommandText LONGTEXT)
BEGIN
  SET @prs_Text = REPLACE(REPLACE(CommandText, '[dbo].', ''), 'dbo.', '');
  PREPARE prs_Statement FROM @prs_Text;
  EXECUTE prs_Statement;
END$$

-- The serials of a category, of one product (SPN) when given, in the culture.
CREATE OR REPLACE PROCEDURE prs_aipsSerials12_Category_SelectRecords(IN Category VARCHAR(250), IN SPN VARCHAR(50), IN Selected_Culture VARCHAR(10))
SELECT s.Code, s.Title, s.Category, s.SPN FROM aipsSerials12 s
 WHERE s.Category = Category AND (SPN IS NULL OR s.SPN = SPN) AND s.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '')
 ORDER BY s.Title$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12_SelectRecords(IN Selected_Culture VARCHAR(10))
SELECT s.Category, s.Code, s.Title, s.SPN FROM aipsSerials12 s WHERE s.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '')
 ORDER BY s.Category, s.Title$$

CREATE OR REPLACE PROCEDURE prs_aipsSerials12_Category_SelectRecordsDistinct()
SELECT DISTINCT Category FROM aipsSerials12 ORDER BY Category$$

CREATE OR REPLACE PROCEDURE prs_WorldCitiesCountry(IN Selected_Culture VARCHAR(10))
SELECT DISTINCT w.Country FROM WorldCities w WHERE w.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '') ORDER BY w.Country$$

CREATE OR REPLACE PROCEDURE prs_WorldCitiesState(IN Country VARCHAR(250), IN Selected_Culture VARCHAR(10))
SELECT DISTINCT w.State FROM WorldCities w WHERE w.Country = Country AND w.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '') ORDER BY w.State$$

CREATE OR REPLACE PROCEDURE prs_WorldCitiesCity(IN Country VARCHAR(250), IN State VARCHAR(250), IN Selected_Culture VARCHAR(10))
SELECT DISTINCT w.City FROM WorldCities w WHERE w.Country = Country AND w.State = State
   AND w.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '') ORDER BY w.City$$

CREATE OR REPLACE PROCEDURE prs_WorldCitiesLocality(IN Country VARCHAR(250), IN State VARCHAR(250), IN City VARCHAR(250), IN Selected_Culture VARCHAR(10))
SELECT DISTINCT w.Locality FROM WorldCities w WHERE w.Country = Country AND w.State = State AND w.City = City
   AND w.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '') ORDER BY w.Locality$$

CREATE OR REPLACE PROCEDURE prs_VehiclesMake(IN Selected_Culture VARCHAR(10))
SELECT DISTINCT v.Make FROM VehiclesMake v WHERE v.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '') ORDER BY v.Make$$

CREATE OR REPLACE PROCEDURE prs_VehiclesModel(IN Make VARCHAR(100), IN Selected_Culture VARCHAR(10))
SELECT DISTINCT v.Model FROM VehiclesModel v WHERE v.Make = Make AND v.Culture = REPLACE(IFNULL(Selected_Culture, 'enUS'), '-', '') ORDER BY v.Model$$

DELIMITER ;

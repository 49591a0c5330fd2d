-- The library's own procedures (MxSql, DataSync), in MariaDB's dialect with sql_mode MSSQL:
-- '...' is text, "..." and `...` are names. A schema argument names SQL Server's schema (dbo);
-- MariaDB has none inside a database, so it is not used.
DELIMITER $$

-- `name` of a table, or `database`.`name`; brackets and a schema prefix ([dbo].) are dropped.
CREATE OR REPLACE FUNCTION spx__SQLP__QuotedName(ppDatabase VARCHAR(128), ppName VARCHAR(300)) RETURNS VARCHAR(400) DETERMINISTIC
RETURN CONCAT(IF(IFNULL(ppDatabase, '') = '', '', CONCAT('`', REPLACE(ppDatabase, '`', '``'), '`.')),
              '`', REPLACE(REPLACE(REPLACE(SUBSTRING_INDEX(ppName, '.', -1), '[', ''), ']', ''), '`', '``'), '`')$$

-- Runs one SQL statement given as text and returns its results. A leading USE (the caller's own
-- database) and the dbo schema are dropped; the caller's transaction is left alone.
CREATE OR REPLACE PROCEDURE spx__SQLP__SQLExecute(IN ppSQL LONGTEXT)
BEGIN
  DECLARE statementText LONGTEXT DEFAULT TRIM(ppSQL);
  WHILE UPPER(statementText) LIKE 'USE %' DO
    SET statementText = IF(LOCATE(CHAR(10), statementText) = 0, '', TRIM(SUBSTRING(statementText, LOCATE(CHAR(10), statementText) + 1)));
  END WHILE;
  SET @spx__SQLP__Text = REPLACE(REPLACE(statementText, '[dbo].', ''), 'dbo.', '');
  PREPARE spx__SQLP__Statement FROM @spx__SQLP__Text;
  EXECUTE spx__SQLP__Statement;
END$$

-- SELECT * or DELETE on the rows where the column expression compares with the value.
CREATE OR REPLACE PROCEDURE spx__SQLP__ColumnValueCommand(IN ppVerb VARCHAR(20), IN ppColumnExpression TEXT, IN ppOperator VARCHAR(10),
                                                          IN ppColumnValue TEXT, IN ppTable VARCHAR(300), IN ppDatabase VARCHAR(128))
BEGIN
  IF UPPER(TRIM(ppOperator)) NOT IN ('=', '<>', '!=', '<', '>', '<=', '>=', 'LIKE', 'NOT LIKE') THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The operator must be one of = <> != < > <= >= LIKE NOT LIKE.';
  END IF;
  SET @spx__SQLP__Value = ppColumnValue;
  SET @spx__SQLP__Text = CONCAT(ppVerb, ' FROM ', spx__SQLP__QuotedName(ppDatabase, ppTable), ' WHERE ', ppColumnExpression, ' ', ppOperator, ' ?');
  PREPARE spx__SQLP__Statement FROM @spx__SQLP__Text;
  EXECUTE spx__SQLP__Statement USING @spx__SQLP__Value;
END$$

CREATE OR REPLACE PROCEDURE spx__SQLP__DelColumnValueUniqueIdentifier(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue VARCHAR(36),
                                                                      IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('DELETE', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

CREATE OR REPLACE PROCEDURE spx__SQLP__DelColumnValueInteger(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue BIGINT,
                                                             IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('DELETE', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

-- The date part of the column as the number yyyymmdd, e.g. 20240229.
CREATE OR REPLACE PROCEDURE spx__SQLP__DelColumnValueDateTimePart(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue BIGINT,
                                                                  IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('DELETE', CONCAT('CAST(DATE_FORMAT(', spx__SQLP__QuotedName(NULL, ppColumnInput), ', ''%Y%m%d'') AS INT)'),
                                   ppOperator, ppColumnValue, ppTable, ppDatabase)$$

CREATE OR REPLACE PROCEDURE spx__SQLP__DelColumnValueDateTimeExact(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue DATETIME(3),
                                                                   IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('DELETE', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

CREATE OR REPLACE PROCEDURE spx__SQLP__DelColumnValueCharacter(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue TEXT,
                                                               IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('DELETE', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

CREATE OR REPLACE PROCEDURE spx__SQLP__SelectColumnValueCharacter(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue TEXT,
                                                                  IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('SELECT *', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

CREATE OR REPLACE PROCEDURE spx__SQLP__SelectColumnValueDateTimeExact(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue DATETIME(3),
                                                                      IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('SELECT *', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

-- ppDatePart is a SQL Server DATEPART name: year/yy/yyyy, quarter/qq/q, month/mm/m, week/wk/ww,
-- day/dd/d, hour/hh, minute/mi/n, second/ss/s.
CREATE OR REPLACE PROCEDURE spx__SQLP__SelectColumnValueDateTimePart(IN ppDatePart VARCHAR(20), IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10),
                                                                     IN ppColumnValue BIGINT, IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128),
                                                                     IN ppDatabase VARCHAR(128))
BEGIN
  DECLARE unitName VARCHAR(10) DEFAULT CASE LOWER(ppDatePart)
    WHEN 'year' THEN 'YEAR' WHEN 'yy' THEN 'YEAR' WHEN 'yyyy' THEN 'YEAR'
    WHEN 'quarter' THEN 'QUARTER' WHEN 'qq' THEN 'QUARTER' WHEN 'q' THEN 'QUARTER'
    WHEN 'month' THEN 'MONTH' WHEN 'mm' THEN 'MONTH' WHEN 'm' THEN 'MONTH'
    WHEN 'week' THEN 'WEEK' WHEN 'wk' THEN 'WEEK' WHEN 'ww' THEN 'WEEK'
    WHEN 'day' THEN 'DAY' WHEN 'dd' THEN 'DAY' WHEN 'd' THEN 'DAY'
    WHEN 'hour' THEN 'HOUR' WHEN 'hh' THEN 'HOUR'
    WHEN 'minute' THEN 'MINUTE' WHEN 'mi' THEN 'MINUTE' WHEN 'n' THEN 'MINUTE'
    WHEN 'second' THEN 'SECOND' WHEN 'ss' THEN 'SECOND' WHEN 's' THEN 'SECOND' END;
  IF unitName IS NULL THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Unknown date part.';
  END IF;
  CALL spx__SQLP__ColumnValueCommand('SELECT *', CONCAT('EXTRACT(', unitName, ' FROM ', spx__SQLP__QuotedName(NULL, ppColumnInput), ')'),
                                     ppOperator, ppColumnValue, ppTable, ppDatabase);
END$$

CREATE OR REPLACE PROCEDURE spx__SQLP__SelectColumnValueInteger(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue BIGINT,
                                                                IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('SELECT *', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

CREATE OR REPLACE PROCEDURE spx__SQLP__SelectColumnValueUniqueIdentifier(IN ppColumnInput VARCHAR(128), IN ppOperator VARCHAR(10), IN ppColumnValue VARCHAR(36),
                                                                         IN ppTable VARCHAR(300), IN ppSchema VARCHAR(128), IN ppDatabase VARCHAR(128))
CALL spx__SQLP__ColumnValueCommand('SELECT *', spx__SQLP__QuotedName(NULL, ppColumnInput), ppOperator, ppColumnValue, ppTable, ppDatabase)$$

-- One row: the column's values in order, joined by the delimiter, in the column ColumnsConcatenate.
CREATE OR REPLACE PROCEDURE spx__SQLP__ColumnsConcatenate(IN ppColumnName VARCHAR(50), IN ppDelimeter VARCHAR(2), IN ppTable VARCHAR(50),
                                                          IN ppSchema VARCHAR(100), IN ppDatabase VARCHAR(100))
BEGIN
  SET @spx__SQLP__Text = CONCAT('SELECT GROUP_CONCAT(', spx__SQLP__QuotedName(NULL, ppColumnName), ' ORDER BY ', spx__SQLP__QuotedName(NULL, ppColumnName),
                                ' SEPARATOR ', QUOTE(IFNULL(ppDelimeter, '')),
                                ') AS ColumnsConcatenate FROM ', spx__SQLP__QuotedName(ppDatabase, ppTable));
  PREPARE spx__SQLP__Statement FROM @spx__SQLP__Text;
  EXECUTE spx__SQLP__Statement;
END$$

-- 1 when an object of the given sys.objects type code (U, PK, F, TR, P, V, FN) and name exists in
-- this database, else 0.
CREATE OR REPLACE PROCEDURE spx__SQLP__IfExistObjectAny(IN ppObjectsName VARCHAR(100), IN ppObjectType VARCHAR(100))
SELECT EXISTS(SELECT 1 FROM sys.objects WHERE name = ppObjectsName AND type = ppObjectType) AS ObjectExists$$

-- A table's extended properties: its description (MS_Description, the table comment) and the
-- description of each column that has one.
CREATE OR REPLACE PROCEDURE spx__SQLP__Cspx__SQLP__ListTableProperties(IN ppTable VARCHAR(128), IN ppSchema VARCHAR(128))
SELECT 'TABLE' AS objtype, TABLE_NAME AS objname, 'MS_Description' AS name, TABLE_COMMENT AS value
  FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = ppTable AND TABLE_COMMENT <> ''
UNION ALL
SELECT 'COLUMN', COLUMN_NAME, 'MS_Description', COLUMN_COMMENT
  FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = ppTable AND COLUMN_COMMENT <> ''$$

-- The value of one extended property of the table itself, or NULL.
CREATE OR REPLACE PROCEDURE spx__SQLP__Cspx__SQLP__ListTableProperty(IN ppTable VARCHAR(128), IN ppSchema VARCHAR(128), IN ppProperty VARCHAR(128))
SELECT CASE WHEN ppProperty = 'MS_Description' THEN NULLIF(TABLE_COMMENT, '') END AS value
  FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = ppTable$$

CREATE OR REPLACE PROCEDURE ExecuteDynamicSQL(IN SqlCommand LONGTEXT)
CALL spx__SQLP__SQLExecute(SqlCommand)$$

CREATE OR REPLACE PROCEDURE SelectRecordByPrimaryKey(IN TableName VARCHAR(300), IN PrimaryKeyColumn VARCHAR(128), IN PrimaryKeyValue VARCHAR(4000))
CALL spx__SQLP__ColumnValueCommand('SELECT *', spx__SQLP__QuotedName(NULL, PrimaryKeyColumn), '=', PrimaryKeyValue, TableName, NULL)$$

-- Deletes the row with the key; the call reports the number of rows deleted.
CREATE OR REPLACE PROCEDURE ExecuteDynamicDelete(IN TableName VARCHAR(300), IN PrimaryKeyColumn VARCHAR(128), IN PrimaryKeyValue VARCHAR(4000))
CALL spx__SQLP__ColumnValueCommand('DELETE', spx__SQLP__QuotedName(NULL, PrimaryKeyColumn), '=', PrimaryKeyValue, TableName, NULL)$$

-- ColumnList is "a, b"; ValueList holds SQL literals such as 'text', 12, NULL. A date is written
-- as 'MM/dd/yyyy HH:mm:ss' text (with AM/PM in en-US), which SQL Server (us_english) reads as a
-- date; MariaDB reads it through STR_TO_DATE.
CREATE OR REPLACE PROCEDURE ExecuteDynamicInsert(IN TableName VARCHAR(300), IN ColumnList LONGTEXT, IN ValueList LONGTEXT)
BEGIN
  SET ValueList = REGEXP_REPLACE(ValueList, '\'(\\d{1,2}/\\d{1,2}/\\d{4} \\d{1,2}:\\d{2}:\\d{2} [AP]M)\'', 'STR_TO_DATE(\'\\1\', \'%m/%d/%Y %h:%i:%s %p\')');
  SET ValueList = REGEXP_REPLACE(ValueList, '\'(\\d{1,2}/\\d{1,2}/\\d{4} \\d{1,2}:\\d{2}:\\d{2})\'', 'STR_TO_DATE(\'\\1\', \'%m/%d/%Y %H:%i:%s\')');
  SET @spx__SQLP__Text = CONCAT('INSERT INTO ', spx__SQLP__QuotedName(NULL, TableName), ' (', ColumnList, ') VALUES (', ValueList, ')');
  PREPARE spx__SQLP__Statement FROM @spx__SQLP__Text;
  EXECUTE spx__SQLP__Statement;
END$$

DELIMITER ;

-- The library's own procedures, in MariaDB's dialect (sql_mode MSSQL: "..." quotes names, '...' text).
DELIMITER $$

-- 1 when an object of the given sys.objects type code (U, PK, F, TR, P, V, FN) and name exists in
-- this database, else 0.
CREATE OR REPLACE PROCEDURE spx__SQLP__IfExistObjectAny(IN ppObjectsName VARCHAR(100), IN ppObjectType VARCHAR(100))
BEGIN
  SELECT EXISTS(SELECT 1 FROM sys.objects WHERE name = ppObjectsName AND type = ppObjectType) AS ObjectExists;
END$$

DELIMITER ;

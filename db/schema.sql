-- The one schema of the suite on MariaDB (run with sql_mode MSSQL through the DSN `Results`).
-- Only the tables and columns that the code reads and writes. Sections by part.
SET sql_mode='MSSQL';

-- 052_CommonDBLayer: its SQL timing and error logs
CREATE TABLE IF NOT EXISTS SQLErrLog (ErrNumber Int, ErrDescription VarChar(255), LogDate VarChar(50), SQL1 VarChar(255), SQL2 VarChar(255), SQL3 VarChar(255));
CREATE TABLE IF NOT EXISTS SQLDebugTime (LogDateTime VarChar(50), SQLTimeInSeconds Int, SQLStatement Text);

-- 001_CommonSystem: the property list, the user's personal settings and the security nodes that
-- clsSecurity.ValidUser reads (Field values in their xx_crypt form). Other parts add their
-- SecUsers columns with ALTER TABLE SecUsers ADD COLUMN IF NOT EXISTS.
CREATE TABLE IF NOT EXISTS Properties (RowID Int PRIMARY KEY, PropertyOrder Int);
CREATE TABLE IF NOT EXISTS SecUsers (RowID Int AUTO_INCREMENT PRIMARY KEY, UserID VarChar(50), Field1 VarChar(50), UserConfiguration Text);
CREATE TABLE IF NOT EXISTS SecNodes (Field1 VarChar(50), Field3 VarChar(255));
CREATE TABLE IF NOT EXISTS SecAccess (Field1 VarChar(50), Field2 VarChar(50), Field3 VarChar(50));
CREATE TABLE IF NOT EXISTS SecGroupUsers (Field1 VarChar(50), Field2 VarChar(50));

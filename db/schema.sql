-- The one schema of the suite on MariaDB (run with sql_mode MSSQL through the DSN `Results`).
-- Only the tables and columns that the code reads and writes. Sections by part.
SET sql_mode='MSSQL';

-- 052_CommonDBLayer: its SQL timing and error logs
CREATE TABLE IF NOT EXISTS SQLErrLog (ErrNumber Int, ErrDescription VarChar(255), LogDate VarChar(50), SQL1 VarChar(255), SQL2 VarChar(255), SQL3 VarChar(255));
CREATE TABLE IF NOT EXISTS SQLDebugTime (LogDateTime VarChar(50), SQLTimeInSeconds Int, SQLStatement Text);

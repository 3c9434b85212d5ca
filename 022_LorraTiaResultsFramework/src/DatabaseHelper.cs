/*
 * Runs all database work for the results API through one static helper. The init overloads store
 * the connection settings, and getConnection builds a connection string from them and opens it
 * with retries. Read, ReadScalar, Command and CommandScalar pass their SQL through ToMariaDb,
 * which rewrites SQL Server syntax into a form MariaDB accepts, and FromDb narrows integer
 * results. ConstructQueryString turns a QueryParams into parameterized INSERT, SELECT, UPDATE,
 * DELETE or COUNT text, which Read(QueryParams) and Command(QueryParams) then execute. Every
 * overload that takes no connection opens its own through getConnection, so init must run first.
 */
using Microsoft.ApplicationBlocks.ExceptionManagement;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Data;
using System.Threading;
using System.Text.RegularExpressions;
using System.Linq;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Holds its settings in static fields, so there is one set per process; a later init call
    /// replaces them for connections opened afterwards.
    /// </summary>
    public static class DatabaseHelper
    {
        /// <summary>
        /// Set only by _init; getConnection refuses to build a connection while it is false.
        /// </summary>
        private static bool initialized = false;
        /// <summary>
        /// Chooses between the Integrated Security form of the connection string and the user
        /// id/password form.
        /// </summary>
        private static bool windows_authentication;
        private static string db_server;
        private static string db_database;
        private static string db_userid;
        private static string db_password;

        /// <summary>
        /// Builds the string from the stored fields on every call, so a later init takes effect on
        /// the next connection. Both forms carry the same data source, catalog and Application
        /// Name; only the authentication part differs.
        /// </summary>
        private static string getConnectionString()
        {
            if(!windows_authentication)
            {
                return "data source=" + db_server +
                ";initial catalog=" + db_database +
                ";persist security info=" + true.ToString() +
                ";user id=" + db_userid +
                ";password=" + db_password +
                ";Application Name=ResultsAPI;";
            }
            return "data source=" + db_server +
                ";initial catalog=" + db_database +
                ";persist security info=" + true.ToString() +
                ";Integrated Security=" + true.ToString() +
                ";Application Name=ResultsAPI;";
        }

        /// <summary>
        /// Stores the settings and marks the helper as initialized. The public init overloads are
        /// the only callers.
        /// </summary>
        private static void _init(bool windowsAuth, string server, string database, string username = null, string password = null)
        {
            windows_authentication = windowsAuth;
            db_server = server;
            db_database = database;
            db_userid = username;
            db_password = password;
            initialized = true;
        }

        /// <summary>
        /// Selects SQL authentication with the given user id and password.
        /// </summary>
        public static void init(string server, string database, string username, string password)
        {
            _init(false, server, database, username, password);
        }

        /// <summary>
        /// Selects integrated authentication, so no user id or password is stored.
        /// </summary>
        public static void init(string server, string database)
        {
            _init(true, server, database);
        }

        /// <summary>
        /// Turns a failed open into a typed exception, using the severity class that SqlClass
        /// derives. It returns normally only for class 20 while fewer than 8 failures have been
        /// counted, and getConnection then tries again.
        /// </summary>
        public static void handleSqlException(SqlException ex, int failures)
        {
            switch (SqlClass(ex))
            {
                case 12:
                case 13:
                case 15:
                case 16:
                    throw new ApiException(ex, "The specified SQL connection settings where invalid.", "Invalid connection settings.", ApiError.INVALID_SQL_CONNECTION_SETTINGS);
                case 11:
                    throw new ApiException(ex, "The database that you are attempting to connect to could not be found.", "Invalid database name.", ApiError.INVALID_SQL_DATABASE);
                case 14:
                    throw new ApiException(ex, "The username or password used to log in to the SQL server was incorrect.", "Invalid username or password.", ApiError.INVALID_SQL_CREDENTIALS);
                case 20:
                    // With failures counted from 0, the attempts at 0 through 7 are retried and
                    // the ninth consecutive network failure is thrown.
                    if (failures >= 8) throw new ApiException(ex, "A connection to the server could not be established. This may be due to a typo in the server name or improper configuration of the server.", "Network related error connecting to the server.", ApiError.SQL_NETWORK_ERROR);
                    break;
                // Class 0, which SqlClass returns for any error code it does not map, lands here.
                default:
                    throw new UnexpectedException("Unknown error connecting to the server.", ex, ApiError.UNKNOWN);
            }
        }

        /// <summary>
        /// Attempt to connect to the SQL server and return the connection once we're connected
        /// </summary>
        /// <returns></returns>
        public static SqlConnection getConnection()
        {
            // Opens a new connection for each call, and the caller owns and disposes it. Only
            // errors that SqlClass maps to 20 are retried; every other failure leaves the method
            // as an exception.
            if (!initialized)
            {
                throw new InvalidOperationException(string.Format("{0} must be initialized before calling getConnection().", typeof(DatabaseHelper).Name));
            }
            SqlConnection connection = new SqlConnection(getConnectionString());
            int failures = 0;
            // Loops until the open succeeds or handleSqlException or the generic catch throws.
            while (connection.State != ConnectionState.Open)
            {
                try
                {
                    connection.Open();
                }
                catch (SqlException e)
                {
                    // Returns without throwing only for a retryable network error, and the loop
                    // then runs again.
                    handleSqlException(e, failures);
                }
                catch (Exception ex)
                {
                    // The connection string goes into the exception data, with the password
                    // blanked.
                    throw new UnexpectedException("An unanticipated exception occured while attempting to connect to the SQL server.", new Dictionary<string, object>() { { "Connection String", new SqlConnectionStringBuilder(connection.ConnectionString) { Password = string.Empty }.ConnectionString } }, ex, ApiError.UNKNOWN);
                }
                finally
                {
                    // The finally runs after every attempt, including the successful one and one
                    // that throws, so the delay grows quadratically: 0, 100, 400, 900 ms and so
                    // on. Nine network failures sleep 100·(0+1+4+…+64) = 20,400 ms in total before
                    // the exception leaves. A first-try success sleeps 0 ms.
                    int sleepTime = 100 * (failures * failures);
                    failures++;
                    Thread.Sleep(sleepTime);
                }
            }
            // Sets the session's sql_mode to MSSQL before the connection is returned. Connections
            // handed to the overloads that take a SqlConnection get this only if they came from
            // here.
            using (SqlCommand mode = new SqlCommand("SET sql_mode='MSSQL'", connection)) mode.ExecuteNonQuery();
            return connection;
        }

        /// <summary>
        /// The SQL Server severity class that the code expects for a MariaDB connection error.
        /// </summary>
        private static int SqlClass(SqlException ex)
        {
            // AccessDenied maps to 14 (bad credentials), an unknown or refused database maps to
            // 11, and an unreachable host maps to 20, which is the only retried case. Anything
            // else gives 0.
            switch (ex.ErrorCode)
            {
                case MySqlConnector.MySqlErrorCode.AccessDenied: return 14;
                case MySqlConnector.MySqlErrorCode.UnknownDatabase:
                case MySqlConnector.MySqlErrorCode.DatabaseAccessDenied: return 11;
                case MySqlConnector.MySqlErrorCode.UnableToConnectToHost: return 20;
                default: return 0;
            }
        }

        /// <summary>
        /// Rewrites the T-SQL that MariaDB can't parse, right before a command runs: [dbo]., bit
        /// literals, column names that MariaDB reserves, column types in CREATE and ALTER TABLE,
        /// ISNULL, TOP n, OUTPUT INSERTED and the SQL Server catalog query of Schema.init.
        /// </summary>
        public static string ToMariaDb(string sql)
        {
            // Each step below is a text or regex rewrite, applied in this fixed order to the whole
            // statement; none of them parse SQL. Removing "[dbo]." turns "[dbo].[SEQNUMBERS]" into
            // "[SEQNUMBERS]".
            sql = sql.Replace("[dbo].", "");
            // Turns a comparison against a quoted boolean into a number: "Active = 'true'" becomes
            // "Active = 1". The match is case-sensitive, so 'True' is left alone.
            sql = Regex.Replace(sql, @"=\s*'(true|false)'", m => m.Groups[1].Value == "true" ? "= 1" : "= 0");
            // Brackets the words long and maxvalue in any case, unless they already sit directly
            // after a quote or bracket or directly before one. For example, "SELECT long FROM t"
            // becomes "SELECT [long] FROM t".
            sql = Regex.Replace(sql, @"(?<!['\[])\b(long|maxvalue)\b(?![\]'])", "[$1]", RegexOptions.IgnoreCase);
            // The type renames below apply only when the statement itself starts with CREATE TABLE
            // or ALTER TABLE, so type words inside queries are never touched.
            if (Regex.IsMatch(sql, @"^\s*(CREATE|ALTER)\s+TABLE", RegexOptions.IgnoreCase))
            {
                // Column types: the catalog query below maps them back to the SQL Server names.
                sql = Regex.Replace(sql, @"\bALTER COLUMN\b", "MODIFY COLUMN");
                // Without Multiline, ^ and $ span the whole statement and Singleline lets .* cross
                // newlines. "ALTER TABLE t ADD x int" becomes "ALTER TABLE t ADD (x int)", while
                // "ADD PRIMARY KEY …" is left as is.
                sql = Regex.Replace(sql, @"^(\s*ALTER\s+TABLE\s+\S+\s+ADD)\s+(?!PRIMARY\b)(.*)$", "$1 ($2)", RegexOptions.Singleline);
                // Both varchar(MAX) and nvarchar(MAX) become mediumtext, as does ntext.
                sql = Regex.Replace(sql, @"\bn?varchar\(MAX\)|\bntext\b", "mediumtext");
                sql = Regex.Replace(sql, @"\bmoney\b", "decimal(19,4)");
                sql = Regex.Replace(sql, @"\bfloat\b", "double");
                sql = Regex.Replace(sql, @"\bdatetime2\b", "datetime");
                sql = Regex.Replace(sql, @"\bbit\b", "tinyint(1)");
                sql = Regex.Replace(sql, @"\bimage\b", "mediumblob");
            }
            // A two-argument ISNULL whose fallback is a quoted date gets that date cast
            // explicitly. "ISNULL(d, '1900-01-01')" becomes "IFNULL(d, CAST('1900-01-01' AS
            // DATETIME))". The first argument must contain no comma or parenthesis to match.
            sql = Regex.Replace(sql, @"\bISNULL\s*\(([^,()]+),\s*('\d{4}-\d\d-\d\d')\)", "IFNULL($1, CAST($2 AS DATETIME))", RegexOptions.IgnoreCase);
            // Every other ISNULL( becomes IFNULL(, whatever its arguments.
            sql = Regex.Replace(sql, @"\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase);
            // These literal replacements only hit the exact catalog-query text they spell out.
            // Identity detection moves to EXTRA, MariaDB type names are mapped back to the SQL
            // Server names that the CREATE TABLE renames above produced, and key-column lookups
            // are limited to the primary key.
            sql = sql.Replace("COLUMNPROPERTY(object_id(TABLE_SCHEMA+'.'+TABLE_NAME), COLUMN_NAME, 'IsIdentity')", "(EXTRA LIKE '%auto_increment%')")
                .Replace(" DATA_TYPE,", " CASE WHEN DATA_TYPE = 'varchar' AND CHARACTER_SET_NAME = 'utf8mb3' THEN 'nvarchar' WHEN DATA_TYPE = 'double' THEN 'float' WHEN DATA_TYPE = 'decimal' THEN 'money' WHEN DATA_TYPE = 'tinyint' THEN 'bit' WHEN DATA_TYPE = 'mediumtext' THEN 'ntext' WHEN DATA_TYPE = 'mediumblob' THEN 'image' ELSE DATA_TYPE END AS DATA_TYPE,")
                .Replace("INFORMATION_SCHEMA.KEY_COLUMN_USAGE where", "INFORMATION_SCHEMA.KEY_COLUMN_USAGE where CONSTRAINT_NAME = 'PRIMARY' AND");
            // Runs after the KEY_COLUMN_USAGE rewrite, so that query ends up with "where
            // TABLE_SCHEMA = DATABASE() AND CONSTRAINT_NAME = 'PRIMARY' AND …". The lowercase
            // "where" is matched case-sensitively.
            sql = Regex.Replace(sql, @"INFORMATION_SCHEMA\.(\w+) where", "INFORMATION_SCHEMA.$1 where TABLE_SCHEMA = DATABASE() AND");
            // Only the first OUTPUT INSERTED clause is handled. It is cut out and its column is
            // appended, so "INSERT INTO t (a) OUTPUT INSERTED.id VALUES (@C0)" becomes "INSERT
            // INTO t (a) VALUES (@C0) RETURNING id".
            Match output = Regex.Match(sql, @"\s+OUTPUT\s+INSERTED\.(\w+)", RegexOptions.IgnoreCase);
            if (output.Success)
            {
                sql = sql.Remove(output.Index, output.Length) + " RETURNING " + output.Groups[1].Value;
            }
            Match top;
            // Re-runs the match after each rewrite because the rewritten SELECT no longer contains
            // TOP. Nested TOPs are therefore handled one at a time, outermost-first in text order.
            // Both "TOP 5 " and "TOP (5) " match.
            while ((top = Regex.Match(sql, @"\bSELECT\s+TOP\s*\(?\s*(\d+)\s*\)?\s", RegexOptions.IgnoreCase)).Success)
            {
                // LIMIT goes where the SELECT ends: at its closing bracket or at the end.
                int depth = 0, end = top.Index + top.Length;
                // Scans forward from the end of the TOP match and stops either at the end of the
                // text or just past the first ')' that closes a parenthesis opened before the
                // SELECT.
                for (; end < sql.Length && depth >= 0; end++)
                {
                    if (sql[end] == '(') depth++;
                    else if (sql[end] == ')') depth--;
                }
                // The loop's increment has already stepped past that closing ')', so end moves
                // back onto it and LIMIT lands inside the subquery.
                if (depth < 0) end--;
                // Trailing spaces before the insertion point are trimmed first. "(SELECT TOP 1 x
                // FROM t )" becomes "(SELECT TOP 1 x FROM t LIMIT 1)" at this step.
                sql = sql.Substring(0, end).TrimEnd() + " LIMIT " + top.Groups[1].Value + sql.Substring(end);
                // The LIMIT was inserted after the match, so top.Index still points at "SELECT TOP
                // n ", which is swapped for "SELECT ". The example above ends as "(SELECT x FROM t
                // LIMIT 1)".
                sql = sql.Remove(top.Index, top.Length).Insert(top.Index, "SELECT ");
            }
            return sql;
        }

        /// <summary>
        /// Gives a MariaDB value the type SQL Server returns: whole numbers (COUNT, catalog
        /// lengths) as int when they fit.
        /// </summary>
        private static object FromDb(object value)
        {
            // A long of 42, such as a COUNT result, becomes int 42, so callers can unbox with
            // (int). A long of 3,000,000,000 stays long, and every non-integer value, including
            // null and DBNull, passes through unchanged.
            if (value is long l && l >= int.MinValue && l <= int.MaxValue) return (int)l;
            if (value is ulong u && u <= int.MaxValue) return (int)u;
            if (value is uint ui && ui <= int.MaxValue) return (int)ui;
            return value;
        }

        /// <summary>
        /// Opens its own connection and disposes it before returning, and gives back one
        /// case-insensitive dictionary per row. An empty result gives an empty list. Null parameter
        /// values are passed as-is, not as DBNull.
        /// </summary>
        public static List<Dictionary<string, object>> Read(string query, Dictionary<string, object> parameters = null, bool lowercaseKeys = false)
        {
            using (SqlConnection connection = getConnection())
            {
                using (SqlCommand cmd = new SqlCommand(ToMariaDb(query), connection))
                {
                    if (parameters != null)
                    {
                        foreach (KeyValuePair<string, object> parameter in parameters)
                        {
                            cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                        }
                    }

                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        List<Dictionary<string, object>> results = new List<Dictionary<string, object>>();

                        // reader.Read() returning true already means a row exists, so every row is
                        // copied.
                        while (reader.Read() && reader.HasRows)
                        {
                            // Case-insensitive keys mean a result with two columns whose names
                            // differ only by case, or repeat, makes Add throw ArgumentException.
                            // With lowercaseKeys the names are lowercased with the current
                            // culture. DBNull becomes null, and other values go through FromDb.
                            Dictionary<string, object> tempDict = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                            for (int i = 0; i < reader.FieldCount; i++)
                            {
                                if (lowercaseKeys)
                                    tempDict.Add(reader.GetName(i).ToLower(), reader.IsDBNull(i) ? null : FromDb(reader.GetValue(i)));
                                else
                                    tempDict.Add(reader.GetName(i), reader.IsDBNull(i) ? null : FromDb(reader.GetValue(i)));
                            }
                            results.Add(tempDict);
                        }
                        return results;
                    }
                }
            }
        }

        /// <summary>
        /// Does the same row copying as the other Read, but on a connection the caller owns and
        /// must already have open; it is neither opened nor disposed here.
        /// </summary>
        public static List<Dictionary<string, object>> Read(SqlConnection connection, string query, Dictionary<string, object> parameters = null, bool lowercaseKeys = false)
        {
            using (SqlCommand cmd = new SqlCommand(ToMariaDb(query), connection))
            {
                if (parameters != null)
                {
                    foreach (KeyValuePair<string, object> parameter in parameters)
                    {
                        cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                    }
                }

                using (SqlDataReader reader = cmd.ExecuteReader())
                {
                    List<Dictionary<string, object>> results = new List<Dictionary<string, object>>();

                    while (reader.Read() && reader.HasRows)
                    {
                        Dictionary<string, object> tempDict = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                        for (int i = 0; i < reader.FieldCount; i++)
                        {
                            if (lowercaseKeys)
                                tempDict.Add(reader.GetName(i).ToLower(), reader.IsDBNull(i) ? null : FromDb(reader.GetValue(i)));
                            else
                                tempDict.Add(reader.GetName(i), reader.IsDBNull(i) ? null : FromDb(reader.GetValue(i)));
                        }
                        results.Add(tempDict);
                    }
                    return results;
                }
            }
        }

        /// <summary>
        /// Returns the first column of the first row after FromDb. With no rows ExecuteScalar gives
        /// null, and a database NULL comes back as DBNull.
        /// </summary>
        public static object ReadScalar(string query, Dictionary<string, object> parameters = null)
        {
            using (SqlConnection connection = getConnection())
            {
                using (SqlCommand cmd = new SqlCommand(ToMariaDb(query), connection))
                {
                    if (parameters != null)
                    {
                        foreach (KeyValuePair<string, object> parameter in parameters)
                        {
                            cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                        }
                    }

                    return FromDb(cmd.ExecuteScalar());
                }
            }
        }

        /// <summary>
        /// With SQLStringOnly set, nothing is executed: the inlined SQL text is stored in
        /// q.userMessage and an empty list is returned. Otherwise the built query runs through Read
        /// with its parameters.
        /// </summary>
        public static List<Dictionary<string, object>> Read(QueryParams q, bool lowercaseKeys = false)
        {
            if (q.SQLStringOnly)
            {
                q.userMessage = GetReadQueryString(q);
                return new List<Dictionary<string, object>>();
            }
            Tuple<string, Dictionary<string, object>> construction = DatabaseHelper.ConstructQueryString(q);
            return Read(construction.Item1, construction.Item2, lowercaseKeys);
        }

        /// <summary>
        /// Builds the same query that Read(QueryParams) would run, then replaces each parameter
        /// name with a literal so the text can be shown. The text does not pass through ToMariaDb.
        /// A null parameter value makes GetType throw NullReferenceException.
        /// </summary>
        public static string GetReadQueryString(QueryParams q)
        {
            Tuple<string, Dictionary<string, object>> construction = DatabaseHelper.ConstructQueryString(q);
            string queryString = construction.Item1;
            foreach (KeyValuePair<string, object> kvp in construction.Item2)
            {
                if (kvp.Value.GetType() == typeof(string))
                {
                    // The trailing \b keeps "@W1" from matching inside "@W10", because '0' is a
                    // word character. Strings are quoted with their single quotes doubled, and
                    // dates are written as 'yyyy-MM-ddTHH:mm:ss'.
                    queryString = Regex.Replace(queryString, string.Format(@"{0}\b", kvp.Key), SanitizedSQLString((string)kvp.Value));
                }
                else if (kvp.Value.GetType() == typeof(DateTime))
                {
                    queryString = Regex.Replace(queryString, string.Format(@"{0}\b", kvp.Key), string.Format("'{0:yyyy'-'MM'-'dd'T'HH':'mm':'ss}'", (DateTime)kvp.Value));
                }
                else
                {
                    queryString = Regex.Replace(queryString, string.Format(@"{0}\b", kvp.Key), kvp.Value.ToString());
                }
            }
            return queryString;
        }

        /// <summary>
        /// Null and empty both give a pair of single quotes; otherwise single quotes are doubled
        /// and the value is wrapped, so O'Neil becomes 'O''Neil'.
        /// </summary>
        public static string SanitizedSQLString(string str)
        {
            if (string.IsNullOrEmpty(str))
                return "''";
            else
                return string.Format("'{0}'", str.Replace("'", "''"));
        }

        /// <summary>
        /// Returns the number of affected rows reported by ExecuteNonQuery, using its own
        /// connection.
        /// </summary>
        public static int Command(string command, Dictionary<string, object> parameters = null)
        {
            using (SqlConnection connection = getConnection())
            {
                using (SqlCommand cmd = new SqlCommand(ToMariaDb(command), connection))
                {
                    if (parameters != null)
                    {
                        foreach (KeyValuePair<string, object> parameter in parameters)
                        {
                            // A null value is sent as DBNull.Value, so the column is set to SQL
                            // NULL. This is how the nulls chosen by the UPDATE builder reach the
                            // database.
                            if (parameter.Value == null) cmd.Parameters.AddWithValue(parameter.Key, DBNull.Value);
                            else
                                cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                        }
                    }

                    return cmd.ExecuteNonQuery();
                }
            }
        }

        public static int Command(SqlConnection connection, string command, Dictionary<string, object> parameters = null)
        {
            using (SqlCommand cmd = new SqlCommand(ToMariaDb(command), connection))
            {
                if (parameters != null)
                {
                    foreach (KeyValuePair<string, object> parameter in parameters)
                    {
                        if (parameter.Value == null) cmd.Parameters.AddWithValue(parameter.Key, DBNull.Value);
                        else
                            cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                    }
                }

                return cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Runs a statement expected to yield one integer, such as an INSERT with RETURNING. No
        /// row, or a null first value, gives 0. A value that is not an int after FromDb makes the
        /// cast throw, and that also counts as a failed attempt.
        /// </summary>
        public static int CommandScalar(string command, Dictionary<string, object> parameters = null)
        {
            using (SqlConnection connection = getConnection())
            {
                using (SqlCommand cmd = new SqlCommand(ToMariaDb(command), connection))
                {
                    if (parameters != null)
                    {
                        foreach (KeyValuePair<string, object> parameter in parameters)
                        {
                            cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                        }
                    }
                    // Allows 3 executions in total on the same command and parameters: failures
                    // one and two retry at once with no delay, and the third rethrows.
                    int commandAttempts = 3;
                    int result = 0;
                    while (true)
                    {
                        try
                        {
                            object resultObject = FromDb(cmd.ExecuteScalar());
                            if (resultObject != null) result = (int) resultObject;
                            break;
                        }
                        catch (Exception e)
                        {
                            if (--commandAttempts <= 0) throw e;
                        }
                    }
                    return result;
                }
            }
        }

        /// <summary>
        /// Has no retry. Because of the unboxing cast, a null result throws NullReferenceException
        /// and a non-int result throws InvalidCastException.
        /// </summary>
        public static int CommandScalar(SqlConnection connection, string command, Dictionary<string, object> parameters = null)
        {
            using (SqlCommand cmd = new SqlCommand(ToMariaDb(command), connection))
            {
                if (parameters != null)
                {
                    foreach (KeyValuePair<string, object> parameter in parameters)
                    {
                        cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                    }
                }
                return (int)FromDb(cmd.ExecuteScalar());
            }
        }

        /// <summary>
        /// For a CREATE on a table with an int primary key, the INSERT returns the new key through
        /// OUTPUT INSERTED, which ToMariaDb turns into RETURNING, and that key is the result. Every
        /// other case returns the affected-row count.
        /// </summary>
        public static int Command(QueryParams q)
        {
            Tuple<string, Dictionary<string, object>> construction = DatabaseHelper.ConstructQueryString(q);
            int rSet;
            if (q.table.hasPrimaryKey && q.table.primaryKey.EnumType == SqlTypes.INT && q.verb == QueryCommand.CREATE)
            {
                rSet = CommandScalar(construction.Item1, construction.Item2);
                // tableHasSEQ is false only for results_projectresources and
                // results_contactrelations, both of which tableUsesSEQ also rejects. So this
                // refresh runs for every table except those two. It sets the table's SEQNUMBERS
                // column to the table's highest key, or 1000 when it is empty, on a separate
                // connection.
                if (tableUsesSEQ(q.table.name)
                        || tableHasSEQ(q.table.name))
                    Command($"UPDATE [dbo].[SEQNUMBERS] SET [{columnInSEQ(q.table.name)}] = ISNULL((SELECT MAX([dbo].[{q.table.name}].[{q.table.primaryKey.name}]) FROM [dbo].[{q.table.name}]), 1000)");
            }
            else
            {
                rSet = Command(construction.Item1, construction.Item2);
            }
            return rSet;
        }

        /// <summary>
        /// Follows the same flow as Command(QueryParams), but the INSERT and the SEQNUMBERS refresh
        /// both run on the caller's open connection. It therefore uses the CommandScalar overload
        /// without retries.
        /// </summary>
        public static int Command(SqlConnection connection, QueryParams q)
        {
            Tuple<string, Dictionary<string, object>> construction = DatabaseHelper.ConstructQueryString(q);
            if (q.table.hasPrimaryKey && q.table.primaryKey.EnumType == SqlTypes.INT && q.verb == QueryCommand.CREATE)
            {
                int rSet = CommandScalar(connection, construction.Item1, construction.Item2);
                if (tableUsesSEQ(q.table.name)
                        || tableHasSEQ(q.table.name))
                    Command(connection, $"UPDATE [dbo].[SEQNUMBERS] SET [{columnInSEQ(q.table.name)}] = ISNULL((SELECT MAX([dbo].[{q.table.name}].[{q.table.primaryKey.name}]) FROM [dbo].[{q.table.name}]), 1000)");
                return rSet;
            }
            else
            {
                return Command(connection, construction.Item1, construction.Item2);
            }
        }

        /// <summary>
        /// Runs the statements in array order on one connection through one reused command and
        /// returns their row counts in matching positions. When given, parameters must have at
        /// least as many entries as command, and a null entry means no parameters. Null values are
        /// not converted to DBNull here.
        /// </summary>
        public static int[] Command(string[] command, List<Dictionary<string, object>> parameters = null)
        {
            using (SqlConnection connection = getConnection())
            {
                using (SqlCommand cmd = new SqlCommand())
                {
                    cmd.Connection = connection;
                    int[] returnData = new int[command.Length];
                    for (int i = 0; i < command.Length; i++)
                    {
                        // The shared command's parameters are cleared before each statement, so
                        // statement i sees only its own parameters.
                        cmd.Parameters.Clear();
                        if (parameters != null && parameters[i] != null)
                        {
                            foreach (KeyValuePair<string, object> parameter in parameters[i])
                            {
                                cmd.Parameters.AddWithValue(parameter.Key, parameter.Value);
                            }
                        }
                        cmd.CommandText = ToMariaDb(command[i]);
                        returnData[i] = cmd.ExecuteNonQuery();
                    }
                    return returnData;
                }
            }
        }

        public static void UpdateSEQ()
        {
        }

        /// <summary>
        /// False only for the eight listed tables and true for every other name. The INSERT builder
        /// uses it to choose between the SeqNumbers counter and MAX(key) for a new key.
        /// </summary>
        private static bool tableUsesSEQ(string tableName)
        {
            if (
                    tableName == "results_activities" ||
                    tableName == "results_contactrelations" ||
                    tableName == "results_projectresources" ||
                    tableName == "results_contacts" ||
                    tableName == "results_contactassociates" ||
                    tableName == "results_contactcategories" ||
                    tableName == "results_documents" ||
                    tableName == "results_recurrences"
                )
                return false;
            return true;
        }

        /// <summary>
        /// False only for the two listed tables. Command(QueryParams) consults it together with
        /// tableUsesSEQ.
        /// </summary>
        private static bool tableHasSEQ(string tableName)
        {
            if (
                    tableName == "results_projectresources" ||
                    tableName == "results_contactrelations"
                )
                return false;
            return true;
        }

        /// <summary>
        /// Maps a table name to its column in the sequence numbers table.
        /// </summary>
        /// <param name="tableName"></param>
        /// <returns></returns>
        private static string columnInSEQ(string tableName)
        {
            // Four detail tables map to a differently named column, for example
            // results_ordersdetail to results_ordersdetails. Every other name is its own column.
            switch(tableName)
            {
                case "results_ordersdetail": return "results_ordersdetails";
                case "results_salesordersdetail": return "results_salesordersdetails";
                case "results_purchaseordersdetail": return "results_purchaseordersdetails";
                case "results_activitiesproducts": return "activitiesproductsid";
                default: return tableName;
            }
        }



        /// <summary>
        /// SUM goes through the READ builder, which checks the verb to wrap columns. Each builder
        /// returns the SQL text and its parameter dictionary, and any other verb throws.
        /// </summary>
        public static Tuple<string, Dictionary<string, object>> ConstructQueryString(QueryParams queryParams)
        {
            switch (queryParams.verb)
            {
                case QueryCommand.CREATE:
                    return _constructCreateQueryString(queryParams);
                case QueryCommand.READ:
                case QueryCommand.SUM:
                    return _constructReadQueryString(queryParams);
                case QueryCommand.UPDATE:
                    return _constructUpdateQueryString(queryParams);
                case QueryCommand.DELETE:
                    return _constructDeleteQueryString(queryParams);
                case QueryCommand.COUNT:
                    return _constructCountQueryString(queryParams);
                default:
                    throw new System.Exception("Invalid queryParams.Command value specified. If you are seeing this exception, something went terribly wrong.");
            }
        }

        private static Tuple<string, Dictionary<string, object>> _constructCountQueryString(QueryParams queryParams)
        {
            // With a join the table is aliased L. The result is, for example, "SELECT COUNT(*) AS
            // Count FROM t AS L <joins> WHERE …". Unused parts leave only extra spaces.
            const string FORMAT = "SELECT COUNT(*) AS Count FROM {0} {1} {2}";

            string from = "";
            string join = "";
            string where = "WHERE {0}";

            from = queryParams.table.name;
            

            Dictionary<string, object> parameters = new Dictionary<string, object>();

            bool usingJoin = (queryParams.joins != null);

            if (usingJoin)
            {
                from += " AS L";
                // Each join's id is set to its list position before it is rendered. This mutates
                // the caller's join objects.
                for (int i = 0; i < queryParams.joins.Count; i++)
                {
                    queryParams.joins[i].id = i;
                }
                join = string.Join(" ", queryParams.joins.Select(x => x.ToString()));
            }
            if (queryParams.where != null)
            {
                ParameterizedGeneratedWhereClause WHEREclause = new ParameterizedGeneratedWhereClause(queryParams.where, 0, usingJoin);

                    where = string.Format(where, WHEREclause.ToString());
                    parameters = WHEREclause.getParameters();
            }
            else
            {
                where = "";
            }

            return new Tuple<string, Dictionary<string, object>>(string.Format(FORMAT, from, join, where), parameters);
        }

        /// <summary>
        /// Assembles "SELECT [TOP n] columns FROM table [AS L joins] [WHERE] [ORDER BY]
        /// [OFFSET/FETCH]". For example, columns a and b with amount 10 give "SELECT TOP 10 a, b
        /// FROM t", which ToMariaDb runs as "SELECT a, b FROM t LIMIT 10".
        /// </summary>
        private static Tuple<string, Dictionary<string, object>> _constructReadQueryString(QueryParams queryParams)
        {
            string FORMAT;
            string TOP = "TOP {0}";
            string columns = "";
            string from = "";
            string join = "";
            string where = "WHERE {0}";
            string order = "ORDER BY {0}";

            string OFFSET = "OFFSET {0} ROWS FETCH NEXT {1} ROWS ONLY";

            Dictionary<string, object> parameters = new Dictionary<string, object>();

            bool usingJoin = (queryParams.joins != null);

            if (usingJoin)
            {
                if (queryParams.columns == null) columns = "L.*";
                else
                {
                    // A SUM keeps each column's name as its alias: "SUM(Hours) AS Hours". With
                    // joins, plain columns get the L. prefix but summed columns do not.
                    if (queryParams.verb == QueryCommand.SUM) columns = string.Join(", ", queryParams.columns.Select(x => string.Format("SUM({0}) AS {0}", x.name)));
                    else columns = string.Join(",", queryParams.columns.Select(x => string.Format("L.{0}", x.name)));
                }
                for (int i = 0; i < queryParams.joins.Count; i++)
                {
                    queryParams.joins[i].id = i;
                }
                // Each join's SelectString is appended directly, with no separator added here.
                columns += string.Join("", queryParams.joins.Select(x => x.SelectString()));
            }
            else if (queryParams.columns == null) columns = "*";
            else
            if (queryParams.verb == QueryCommand.SUM) columns = string.Join(", ", queryParams.columns.Select(x => string.Format("SUM({0}) AS {0}", x.name)));
            else columns = string.Join(", ", queryParams.columns.Select(x => x.name));

            // TOP is used only when amount is set and offset is not; with both set, the OFFSET …
            // FETCH clause below is used instead. With amount unset, neither is emitted.
            if (queryParams.offset == null && queryParams.amount != null)
            {
                TOP = string.Format(TOP, queryParams.amount);
            }
            else
            {
                TOP = "";
            }

            from = queryParams.table.name;


            if (queryParams.joins != null)
            {
                from += " AS L";


                join = string.Join(" ", queryParams.joins.Select(x => x.ToString()));

            }
            if (queryParams.where != null)
            {
                // The table name is handed to the where clause only when the caller wants SQL text
                // rather than execution.
                ParameterizedGeneratedWhereClause WHEREclause = new ParameterizedGeneratedWhereClause(queryParams.where, 0, usingJoin, (queryParams.SQLStringOnly) ? queryParams.table.name : null);

                where = string.Format(where, WHEREclause.ToString());
                parameters = WHEREclause.getParameters();
            }
            else
            {
                where = "";
            }
            if (queryParams.sort != null)
            {
                List<string> sortStrings = new List<string>();

                order = string.Format(order, string.Join(", ", queryParams.sort.Select(x => x.ToString(usingJoin))));
            }
            else
            {
                order = "";
            }

            if (queryParams.offset != null && queryParams.amount != null)
            {
                OFFSET = string.Format(OFFSET, queryParams.offset, queryParams.amount);
            }
            else
            {
                OFFSET = "";
            }

            FORMAT = "SELECT {0} {1} FROM {2} {3} {4} {5} {6}";
            return new Tuple<string, Dictionary<string, object>>(string.Format(FORMAT, TOP, columns, from, join, where, order, OFFSET), parameters);
        }

        private static Tuple<string, Dictionary<string, object>> _constructCreateQueryString(QueryParams queryParams)
        {
            string FORMAT = "INSERT INTO {0} ({1}) VALUES ({2})";
            if (queryParams.table.hasPrimaryKey && queryParams.table.primaryKey.EnumType == SqlTypes.INT)
            {
                FORMAT = "INSERT INTO {0} ({1}) OUTPUT INSERTED." + queryParams.table.primaryKey.name + " VALUES ({2})";
            }
            string table = queryParams.table.name;
            // Null values are left out of both the column list and the value list. Both walk the
            // same unmodified dictionary, so names and parameters stay aligned. For example,
            // {Name:"x", Note:null, Age:5} gives columns Name, Age with @C0 = "x" and @C1 = 5.
            List<string> columns = queryParams.values.Where(x => x.Value != null).Select(x => x.Key.name).ToList();
            int index = 0;
            List<string> values = new List<string>();
            Dictionary<string, object> parameters = new Dictionary<string, object>();
            foreach (object value in queryParams.values.Values)
            {
                if (value != null)
                {
                    string key = "@C" + index.ToString();
                    index++;
                    parameters.Add(key, value);
                    values.Add(key);
                }
            }
            
            // A non-identity int key is computed inside the INSERT as stored value + 1. For an
            // empty table or a null counter that gives 1001. Command(QueryParams) then refreshes
            // SEQNUMBERS to the new maximum, so the next insert continues from there.
            if (queryParams.table.hasPrimaryKey && queryParams.table.primaryKey.EnumType == SqlTypes.INT && !queryParams.table.primaryKey.isIdentity)
            {
                columns.Add(queryParams.table.primaryKey.name);
                if(tableUsesSEQ(queryParams.table.name))
                    values.Add(string.Format("(SELECT ISNULL({0}, 1000) FROM SeqNumbers) + 1", columnInSEQ(queryParams.table.name)));
                else values.Add(string.Format("(SELECT ISNULL(MAX({0}), 1000) FROM {1}) + 1", queryParams.table.primaryKey.name, queryParams.table.name));
            }
            string strColumns = string.Join(", ", columns);
            string strValues = string.Join(", ", values);
            return new Tuple<string, Dictionary<string, object>>(string.Format(FORMAT, table, strColumns, strValues), parameters);
        }

        private static Tuple<string, Dictionary<string, object>> _constructUpdateQueryString(QueryParams queryParams)
        {
            string FORMAT = "UPDATE {0} SET {1} WHERE {2}";
            string table = queryParams.table.name;
            List<string> sets = new List<string>();
            Dictionary<string, object> parameters = new Dictionary<string, object>();
            int index = 0;


            foreach (KeyValuePair<SqlColumn, object> col in queryParams.values)
            {
                //Never update the project id of a project
                if (col.Key.name.ToLower() == "projectid" && queryParams.table.name.ToLower() == "results_projects") continue;

                // The index advances only for columns that are kept, so skipped columns leave no
                // gaps in the @U numbering.
                string key = "@U" + index.ToString();
                index++;
                sets.Add(string.Format("{0} = {1}", col.Key.name, key));
                // A DateTime earlier than 1753-01-01, such as DateTime.MinValue, is written as
                // null, and so is a double NaN. Command then sends those nulls as DBNull.
                try {
                    // * NOTE. The minimum allowable datetime value is January 1, 1753. 
                    if (col.Value != null && col.Value.GetType() == typeof(DateTime)) { parameters.Add(key, ((DateTime)col.Value < new DateTime(1753, 1, 1)) ? null : (object)col.Value); }
                    /* NaN values are stored as null.*/
                    else if (col.Value != null && col.Value.GetType() == typeof(double) && Double.IsNaN((double)col.Value)) { parameters.Add(key, null); }
                else parameters.Add(key, col.Value); } catch (Exception) { throw; }
            }
            string strSets = string.Join(", ", sets);

            if (queryParams.where == null)
            {
                queryParams.where = new WhereBlock(new WhereClause(queryParams.table.primaryKey, WhereType.EQUALS,
                    queryParams.key));
            }

            ParameterizedGeneratedWhereClause WHEREclause = new ParameterizedGeneratedWhereClause(queryParams.where, 0, false);

            string strWhere = WHEREclause.ToString();
            foreach (KeyValuePair<string, object> param in WHEREclause.getParameters())
            {
                parameters.Add(param.Key, param.Value);
            }
            return new Tuple<string, Dictionary<string, object>>(string.Format(FORMAT, table, strSets, strWhere), parameters);
        }

        /// <summary>
        /// Produces "DELETE FROM table WHERE …" with the where clause's parameters. Unlike UPDATE,
        /// it has no primary-key fallback, so queryParams.where supplies the only condition.
        /// </summary>
        private static Tuple<string, Dictionary<string, object>> _constructDeleteQueryString(QueryParams queryParams)
        {
            const string FORMAT = "DELETE FROM {0} WHERE {1}";
            string table = queryParams.table.name;

            ParameterizedGeneratedWhereClause WHEREclause = new ParameterizedGeneratedWhereClause(queryParams.where, 0, false);

            string strWhere = WHEREclause.ToString();

            return new Tuple<string, Dictionary<string, object>>(string.Format(FORMAT, table, strWhere), WHEREclause.getParameters());
        }
    }
}

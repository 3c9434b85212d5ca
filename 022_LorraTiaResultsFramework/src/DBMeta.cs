/*
 * Loads SQL Server table and column metadata from INFORMATION_SCHEMA into a static,
 * case-insensitive cache and models each table and column as objects. Schema.init must run before
 * any lookup. It runs three queries, groups columns by lowercased table name, marks the first
 * key-usage column found for each table as its primary key, and builds one SqlTable per table.
 * SqlTable turns each columnDef into a typed SqlColumn subclass chosen by DATA_TYPE. get,
 * tableExists and exists read the cache and refuse names on the restricted list unless told to
 * ignore it, and duplicate names or failed inserts during loading go to Errors.log rather than
 * being thrown.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using System.Collections.Concurrent;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Database Schema retrieval and cache
    /// </summary>
    public static class Schema
    {
        /// <summary>
        /// Whether or not the schema has been initilized yet, not that this should be exposed elsewhere
        /// </summary>
        public static bool _hasInitialized = false;

        // Server-side metadata storage
        private static Dictionary<String, SqlTable> _tables;

        /// <summary>
        /// Default restricted names, matched ignoring case by get and tableExists; init replaces
        /// this whole list when given one, so callers who want these names kept must include them.
        /// </summary>
        private static List<string> restricted = new List<string>() {
            "QBWhere",
            "spt_fallback_db",
            "spt_fallback_dev",
            "spt_fallback_usg",
            "R4WMenu",
            "SessionVariables",
            "SQLErrLog",
            "SWLetters",
            "RefAddLinks",
            "RefColumn",
            "RefCombo",
            "UserSettings",
            "RefDBSpecific",
            "VersionREF",
            "RefDelete",
            "VersionResults",
            "RefFieldLookup",
            "RefGrid",
            "RefGrids",
            "RefGridsFields",
            "RefGridsLink",
            "RefParent",
            "RefProperties",
            "RefTab",
            "RefUDFCombo",
            "RunOnceSQL",
            "screentext",
            "SECACCESS",
            "SECGROUPS",
            "spt_values",
            "SECGROUPUSERS",
            "spt_monitor",
            "SECNODES",
            "SECPASSWORD",
            "MSreplication_options",
            "QBFORMAT",
            "QBProperties",
            "QBSelect",
            "SeqNumbers",
            "DConv",
            "DconvFileVersion",
            "LockTable"
        };

        /// <summary>
        /// Retrieves a list of all table metadata known to this schema
        /// </summary>
        /// <returns>Array containing every table known to the schema</returns>
        public static SqlTable[] getTables()
        {
            // Returns a new array of the cached tables; init must have run first, since _tables is
            // null until then and this would throw NullReferenceException.
            return _tables.Values.ToArray();
        }


        /// <summary>
        /// Retrieves the metadata for the table with the given name
        /// </summary>
        /// <param name="key">Name of the table to be retrieved</param>
        /// <param name="ignoreRestrictions">Whether or not restricted tables are grabbable</param>
        /// <returns>The table metadata for the given table name</returns>
        /// <exception cref="UnexpectedException">Attempted to retrieve nonexistent or restricted sql table</exception>
        public static SqlTable get(string key, bool ignoreRestrictions = false)
        {
            try
            {
                // Lookups ignore case against the dictionary, matching the restriction check.
                if (ignoreRestrictions)
                    return _tables[key];
                else if (restricted.Contains(key, StringComparer.OrdinalIgnoreCase))
                {
                    // A restricted name throws even when the table exists, so callers cannot use
                    // this to tell restricted tables from missing ones.
                    throw new UnexpectedException("An attempt was made to access a restricted table.", new Dictionary<string, object>() {
                        {"table name", key }
                    });
                }
                else
                    return _tables[key];
            }
            catch (KeyNotFoundException e)
            {
                // The dictionary's KeyNotFoundException is wrapped so every failed lookup surfaces
                // as UnexpectedException, with the original kept as the inner exception.
                throw new UnexpectedException("An attempt was made to retrieve metadata for a nonexistent table in the database.", new Dictionary<string, object>() {
                    {"table name", key }
                }, e);
            }
        }

        /// <summary>
        /// Same restriction rule as get, but a missing table returns false while a restricted one
        /// throws instead of returning false.
        /// </summary>
        public static bool tableExists(string name, bool ignoreRestrictions = false)
        {
            if (ignoreRestrictions)
                return _tables.ContainsKey(name);
            else if (restricted.Contains(name, StringComparer.OrdinalIgnoreCase))
            {
                throw new UnexpectedException("An attempt was made to access a restricted table.", new Dictionary<string, object>() {
                    {"table name", name }
                });
            }
            else
                return _tables.ContainsKey(name);
        }

        /// <summary>
        /// Registers a table at runtime; the dictionary Add throws ArgumentException if the name,
        /// compared ignoring case, is already cached.
        /// </summary>
        public static void addTable(string tableName, List<SqlColumn> columns, string pluralName = "")
        {

            // The table starts with no columns and is filled through addColumn, so any column
            // whose isPk is set becomes the primary key.
            _tables.Add(tableName, new SqlTable(tableName, new List<columnDef>(), pluralName));
            var table = _tables[tableName];
            foreach (var f in columns)
            {
                table.addColumn(f);
            }
        }

        /// <summary>
        /// Finds whether the given column exists within the given table
        /// </summary>
        /// <param name="tableName"></param>
        /// <param name="columnName"></param>
        /// <returns>true if both the given table and column exist, otherwise false </returns>
        public static bool exists(string tableName, string columnName)
        {
            // Short-circuits so get is reached only for an existing table; a restricted name still
            // throws from tableExists, and hasColumn compares case-sensitively against the
            // lowercased names init stores.
            return tableExists(tableName) && get(tableName).hasColumn(columnName);
        }

        /// <summary>
        /// Reads the database schema metadata into the in-memory cache.  ALL values found here
        /// will be accessible externally, so use restrictedTables to list tables that should have stronger requirements on access (ie Admin only)
        /// </summary>
        /// <param name="restrictedTables">Collection of table names that should be been
        /// restricted in any way</param>
        public static void init(List<string> restrictedTables = null)
        {
            // The given list replaces the current one; a null argument keeps the previous list.
            if (restrictedTables != null)
                restricted = restrictedTables;

            // Each call discards the previous cache; OrdinalIgnoreCase lets "Users" and "users"
            // find the same entry.
            _tables = new Dictionary<string, SqlTable>(StringComparer.OrdinalIgnoreCase);

            // IS_IDENTITY comes from COLUMNPROPERTY and is 1 for identity columns;
            // CHARACTER_MAXIMUM_LENGTH is null for non-character types and -1 for MAX types.
            var allColumns = DatabaseHelper.Read("SELECT TABLE_NAME, COLUMN_NAME, DATA_TYPE, IS_NULLABLE, CHARACTER_MAXIMUM_LENGTH, COLUMNPROPERTY(object_id(TABLE_SCHEMA+'.'+TABLE_NAME), COLUMN_NAME, 'IsIdentity') AS IS_IDENTITY FROM INFORMATION_SCHEMA.COLUMNS where TABLE_NAME not like 'sqlerrlog'");
            var allTables = DatabaseHelper.Read("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES where TABLE_NAME not like 'sqlerrlog'");
            var allKeys = DatabaseHelper.Read("SELECT TABLE_NAME, COLUMN_NAME FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE where TABLE_NAME not like 'sqlerrlog'");

            Dictionary<String, List<columnDef>> columnDict = new Dictionary<string, List<columnDef>>();


            // Maps a lowercased table name to the single column treated as its primary key.
            Dictionary<string, string> keyList = new Dictionary<string, string>();

            foreach (var row in allTables)
            {
                if (row.ContainsKey("TABLE_NAME"))
                {
                    // Table names are lowercased here and used as keys in columnDict, keyList and
                    // finally _tables.
                    var tableName = (row["TABLE_NAME"] as string).ToLower();
                    List<columnDef> row2 = new List<columnDef>();
                    // Scans every key row for each table; the break after the first match means
                    // only one key column is recorded per table, so a table with keys on "a" and
                    // "b" gets only whichever row comes first.
                    foreach (var key in allKeys)
                    {
                        if ((key["TABLE_NAME"] as string).ToLower() == tableName)
                        {
                            if (!keyList.ContainsKey(tableName))
                            {
                                keyList.Add(tableName, (key["COLUMN_NAME"] as string).ToLower());
                                break;
                            }
                            else
                                Errors.log(new Exception("Attempted duplicate key insert in DBMeta initialization."));
                        }

                    }
                    // A table name already seen, after lowercasing, is logged and its second
                    // occurrence is skipped.
                    if (!columnDict.ContainsKey(tableName))
                        columnDict.Add(tableName, row2);
                    else
                        Errors.log(new Exception("Duplicate table name found.", new Exception(tableName)));
                }

            }

            // Each column must belong to a table returned by the tables query, since columnDict is
            // indexed directly and a missing name throws KeyNotFoundException.
            foreach (var column in allColumns)
            {
                if (column.ContainsKey("COLUMN_NAME"))
                {
                    var column_name = (column["COLUMN_NAME"] as string).ToLower();
                    var table_name = (column["TABLE_NAME"] as string).ToLower();
                    // nullable is true only for the exact string "YES"; isPK compares the
                    // lowercased column name with keyList, e.g. keyList["orders"] = "orderid"
                    // marks only the orderid column; a missing or null length becomes 0.
                    columnDict[table_name].Add(new columnDef()
                    {
                        name = column_name,
                        type = column["DATA_TYPE"] as string,
                        nullable = column["IS_NULLABLE"].Equals("YES"),
                        isPK = keyList.ContainsKey(table_name) ? keyList[table_name].Equals(column_name) : false,
                        isIdentity = (int)column["IS_IDENTITY"] == 1,
                        length = column.ContainsKey("CHARACTER_MAXIMUM_LENGTH") ? (int)(column["CHARACTER_MAXIMUM_LENGTH"] ?? 0) : 0
                    });
                }

            }

            // Builds one SqlTable per grouped table, including tables with no columns; an Add that
            // throws is logged and that table is left out of the cache.
            foreach (var column in columnDict)
            {
                try
                {
                    _tables.Add(column.Key.ToLower(), new SqlTable(column.Key.ToLower(), column.Value));
                }
                catch (Exception ex)
                {
                    Errors.log(ex);
                }
            }
        }
    }

    /// <summary>
    /// Represents a SQL Table, with metadata about columns, primary key, etc
    /// </summary>
    public class SqlTable
    {
        private string _name;
        /// <summary>
        /// Uses the default case-sensitive comparer, so lookups must match the stored name exactly;
        /// names loaded by init are lowercase.
        /// </summary>
        private Dictionary<string, SqlColumn> _columns;

        /// <summary>
        /// Set by the constructor, addColumn or the primaryKey setter; null means hasPrimaryKey is
        /// false.
        /// </summary>
        private SqlColumn _primaryKey;
        public string _pluralName;
        public string _singularName;

        public string name
        {
            get { return _name; }
        }

        public int columnCount
        {
            get { return _columns.Count(); }
        }

        public Dictionary<string, SqlColumn> columns
        {
            get { return _columns; }
        }

        public SqlColumn this[string key]
        {
            get
            {
                // Throws KeyNotFoundException for an unknown name rather than returning null.
                return (_columns[key]);
            }
        }

        public bool hasPrimaryKey
        {
            get { return _primaryKey != null; }
        }

        public SqlColumn primaryKey
        {
            get { return _primaryKey; }
            set
            {
                _primaryKey = value;
            }
        }

        public bool hasColumn(string columnName)
        {
            return _columns.ContainsKey(columnName);
        }

        /// <summary>
        /// A primary-key column replaces any earlier _primaryKey; a duplicate name throws from Add
        /// and is not caught here.
        /// </summary>
        public void addColumn(SqlColumn col)
        {
            if (col.isPk)
            {
                _primaryKey = col;
                _columns.Add(col.name, col);
            }
            else
                _columns.Add(col.name, col);
        }

        /// <summary>
        /// Setting the plural also derives the singular, but only while the singular is still
        /// empty, so the first plural set wins unless singularName is assigned directly.
        /// </summary>
        public string pluralName
        {
            get { return _pluralName; }
            set
            {
                _pluralName = value;
                if (string.IsNullOrEmpty(_singularName))
                {
                    // Strips a trailing "s", then turns a trailing "ie" into "y": "categories"
                    // becomes "categorie" then "category"; "users" becomes "user".
                    _singularName = Regex.Replace(
                        (Regex.Replace(value, @"s$", "")), @"ie$", "y");
                }
            }
        }
        public string singularName
        {
            get { return _singularName; }
            set { _singularName = value; }
        }

        /// <summary>
        /// Matches DATA_TYPE exactly and case-sensitively against the names below.
        /// </summary>
        public static SqlColumn createColumn(columnDef data)
        {
            switch (data.type)
            {
                case "varchar":
                    return new varchar(data);
                case "nvarchar":
                    return new nvarchar(data);
                case "text":
                    return new text(data);
                case "ntext":
                    return new ntext(data);
                case "bit":
                    return new bit(data);
                case "datetime":
                    return new datetime(data);
                case "datetime2":
                    return new datetime2(data);
                case "float":
                    return new _float(data);
                case "int":
                    return new _int(data);
                case "smallint":
                    return new smallint(data);
                case "money":
                    return new money(data);
                // Any other type, such as "decimal" or "uniqueidentifier", becomes defaultType,
                // reporting IMAGE and an empty TypeString.
                default:
                    return new defaultType(data);
            }
        }

        /// <summary>
        /// Deletes every row of the table, with the table name placed directly into the SQL text.
        /// </summary>
        public void clearTable()
        {
            DatabaseHelper.Command("DELETE FROM " + _name, null);
        }


        /// <summary>
        /// Column failures are logged and skipped so one bad column does not stop the table from
        /// being built.
        /// </summary>
        public SqlTable(string tName, List<columnDef> columns, string pluralName = "")
        {
            _columns = new Dictionary<string, SqlColumn>();
            _name = tName;
            if (String.IsNullOrEmpty(pluralName))
            {
                // Without a plural name, drops the leading run up to the last underscore, since \w
                // also matches underscores: "app_user_roles" gives "roles" and singular "role"; a
                // name without underscores is kept whole.
                this.pluralName = Regex.Replace(_name, @"^(?:\w+_)?", "");
            }
            else
            {
                this.pluralName = pluralName;
            }

            foreach (var column in columns)
            {
                try
                {
                    if (column.isPK == false)
                    {
                        _columns.Add(column.name, createColumn(column));
                    }
                    else
                    {
                        // createColumn is called twice here, so _primaryKey and the entry in
                        // _columns are separate objects with the same values.
                        _primaryKey = createColumn(column);
                        _columns.Add(column.name, createColumn(column));
                    }
                }
                catch (Exception e)
                {
                    // Duplicate column names make Add throw; the error is logged with the column
                    // name and that column is left out.
                    Errors.log(new Exception(column.name, e));
                }
            }
        }

    }


    /// <summary>
    /// Used to represent a columns metadata from the database within this program
    /// This type serves as a common interface between the database providers datatables and RowMapper
    ///
    /// Each SQLColumn has a corresponding column type, which has fields relevant to the specific column
    /// type.  They are used to set fields in this object that do not exist in this object, as well as
    /// to verify that the data is valid.
    /// ex: String columns must have a length property
    /// 
    /// </summary>
    public class columnDef
    {
        /// <summary>
        /// The value of the ColumnName column of a DataTable filled with the column schema
        /// </summary>
        public string name;

        /// <summary>
        /// The value of the DataType column of a DataTable filled with the column schema
        /// </summary>
        public string type;

        public bool nullable;

        public bool isPK;
        
        public bool isIdentity;
        
        public Int32 length;
    }

    /// <summary>
    /// Common base of the typed columns; each subclass supplies the SQL type text and enum value,
    /// while the shared fields are copied from a columnDef.
    /// </summary>
    public abstract class SqlColumn
    {
        public string name;
        public bool isNullable;
        public bool isPk;
        public bool isIdentity;
        public abstract string TypeString { get; }
        public abstract SqlTypes EnumType { get; }

        public SqlColumn(columnDef row)
        {
            name = row.name;
            isNullable = row.nullable;
            isPk = row.isPK;
            isIdentity = row.isIdentity;
        }
    }

    public class defaultType : SqlColumn
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.IMAGE; }
        }
        public override String TypeString
        {
            get { return ""; }
        }

        public defaultType(columnDef row)
            : base(row)
        {
        }
    }

    public class _int : SqlColumn
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.INT; }
        }
        public override string TypeString
        {
            get { return "int"; }
        }
        public _int(columnDef row)
            : base(row)
        {
        }
    }

    public class money : SqlColumn
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.MONEY; }
        }
        public override string TypeString
        {
            get { return "money"; }
        }
        public money(columnDef row)
            : base(row)
        {
        }
    }

    /// <summary>
    /// Derives from _int only for the shared constructor; it reports its own FLOAT type and "float"
    /// text.
    /// </summary>
    public class _float : _int
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.FLOAT; }
        }

        public override string TypeString
        {
            get { return "float"; }
        }
        public _float(columnDef row)
            : base(row)
        {
        }
    }

    public class smallint : _int
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.SMALLINT; }
        }

        public override string TypeString
        {
            get { return "smallint"; }
        }
        public smallint(columnDef row)
            : base(row)
        {
        }
    }

    public class datetime : SqlColumn
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.DATETIME; }
        }

        public override string TypeString
        {
            get { return "datetime"; }
        }
        public datetime(columnDef row)
            : base(row)
        {
        }
    }

    public class datetime2 : SqlColumn
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.DATETIME2; }
        }

        public override string TypeString
        {
            get { return "datetime2"; }
        }
        public datetime2(columnDef row)
            : base(row)
        {
        }
    }

    public class bit : SqlColumn
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.BIT; }
        }

        public override string TypeString
        {
            get { return "bit"; }
        }
        public bit(columnDef row)
            : base(row)
        {
        }
    }

    /// <summary>
    /// Base for all character types, which keep maxLength from columnDef.length.
    /// </summary>
    public class varchar : SqlColumn
    {
        public int maxLength;

        public override SqlTypes EnumType
        {
            get { return SqlTypes.VARCHAR; }
        }

        public override string TypeString
        {
            // -1 is the length reported for MAX columns: a length of 50 gives "varchar(50)" and -1
            // gives "varchar(MAX)".
            get { return "varchar(" + (maxLength == -1 ? "MAX" : maxLength.ToString()) + ")"; }
        }

        /// <summary>
        /// Unlike TypeString, prints the raw length, so a MAX column shows "varchar(-1)".
        /// </summary>
        public override string ToString()
        {
            return string.Format("varchar({0})", maxLength);
        }
        public varchar(columnDef row)
            : base(row)
        {
            maxLength = row.length;
        }
    }
    /// <summary>
    /// Inherits maxLength from varchar; text and ntext also inherit it but leave it out of their
    /// TypeString.
    /// </summary>
    public class nvarchar : varchar
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.NVARCHAR; }
        }
        public override string TypeString
        {
            get { return "nvarchar(" + (maxLength == -1 ? "MAX" : maxLength.ToString()) + ")"; }
        }
        public nvarchar(columnDef row)
            : base(row)
        {
        }
    }

    public class text : varchar
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.TEXT; }
        }

        public override string TypeString
        {
            get { return "text"; }
        }
        public text(columnDef row)
            : base(row)
        {
        }
    }

    public class ntext : varchar
    {
        public override SqlTypes EnumType
        {
            get { return SqlTypes.NTEXT; }
        }

        public override string TypeString
        {
            get { return "ntext"; }
        }
        public ntext(columnDef row)
            : base(row)
        {
        }
    }
}

/*
 * Keeps a registry of mapping classes keyed by their lowercased MappingClass table name, and
 * brings the database in line with each class as it is registered. init resets the registry and
 * passes each mapping class in the given assemblies to loadORMClass. loadORMClass creates the
 * table or reconciles an existing one column by column, then stores for that table the class type,
 * a DynamicAccessor per column field, a SELECT query and a compiled deserializer. The lookup
 * methods read these four dictionaries by table name, and the get overloads build
 * RelationalMapping instances, reading a row when a key is given. strictInit, set by init, decides
 * whether schema mismatches throw or are adjusted and passed over.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace LorraTia.Results.Framework
{
    public static class MappingMeta
    {
        /// <summary>
        /// The four dictionaries share their keys: loadORMClass adds or replaces all four entries
        /// for a table together, and _init recreates them empty.
        /// </summary>
        private static Dictionary<string, Type> ormLookup;
        private static Dictionary<string, Dictionary<string,DynamicAccessor>> classFields;
        private static Dictionary<string, DeserializeDelegate> deserializationFunctions;
        private static Dictionary<string, string> readQueries;

        /// <summary>
        /// False until _init sets it; validateFieldCompatibility reads it.
        /// </summary>
        private static bool strictInit = false;

        /// <summary>
        /// Keyed by the database column's type; each entry lists the class-side types accepted in
        /// its place. For example, a database FLOAT column accepts an INT field, but a database INT
        /// column does not accept a FLOAT field, and an empty list accepts nothing.
        /// </summary>
        private static Dictionary<SqlTypes, SqlTypes[]> compatibiltyTable = new Dictionary<SqlTypes, SqlTypes[]>
        {
            [SqlTypes.BIT] = new SqlTypes[] { },
            [SqlTypes.DATETIME] = new SqlTypes[] { SqlTypes.DATETIME2 },
            [SqlTypes.DATETIME2] = new SqlTypes[] { SqlTypes.DATETIME },
            [SqlTypes.FLOAT] = new SqlTypes[] { SqlTypes.INT, SqlTypes.SMALLINT },
            [SqlTypes.IMAGE] = new SqlTypes[] { },
            [SqlTypes.INT] = new SqlTypes[] { SqlTypes.SMALLINT },
            [SqlTypes.MONEY] = new SqlTypes[] { SqlTypes.FLOAT },
            [SqlTypes.NTEXT] = new SqlTypes[] { SqlTypes.NVARCHAR, SqlTypes.TEXT, SqlTypes.VARCHAR },
            [SqlTypes.NVARCHAR] = new SqlTypes[] { SqlTypes.VARCHAR, SqlTypes.TEXT },
            [SqlTypes.SMALLINT] = new SqlTypes[] { },
            [SqlTypes.TEXT] = new SqlTypes[] { SqlTypes.VARCHAR },
            [SqlTypes.VARBINARY] = new SqlTypes[] { },
            [SqlTypes.VARCHAR] = new SqlTypes[] { },
        };


        /// <summary>
        /// Compiled by getDeserializationFunction; it copies the reader's current row into the
        /// fields of obj.
        /// </summary>
        public delegate void DeserializeDelegate(object obj, SqlDataReader data);

        /// <summary>
        /// The lookup key is the table value from the MappingClass attribute, lowercased as
        /// loadORMClass registers it.
        /// </summary>
        public static Dictionary<string, DynamicAccessor> getFields(object r)
        {
            // A type without MappingClass fails here, and a table that was never registered makes
            // the dictionary throw KeyNotFoundException.
            var tableName = r.GetType().GetCustomAttribute<MappingClass>().table.ToLower();
            return classFields[tableName];
        }

        public static string getReadQuery(object r)
        {
            var tableName = r.GetType().GetCustomAttribute<MappingClass>().table.ToLower();
            return readQueries[tableName];
        }

        public static DeserializeDelegate getDeserializer(object r)
        {
            var tableName = r.GetType().GetCustomAttribute<MappingClass>().table.ToLower();
            return deserializationFunctions[tableName];
        }

        /// <summary>
        /// Provides an ORM class based on a string name and a query to get information about the class.
        /// </summary>
        /// <param name="name">The of the class to retrieve. Usually a table name.</param>
        /// <param name="q">A query to retrieve information about the ORM class.</param>
        /// <returns>A new RelationalMapping of the desired type.</returns>
        public static RelationalMapping get(string name, QueryParams q)
        {
            try
            {
                // The class must have a constructor that takes a QueryParams; an unknown name
                // raises KeyNotFoundException, which is rewrapped below.
                return (RelationalMapping)Activator.CreateInstance(ormLookup[name], q);
            }
            catch (KeyNotFoundException exp)
            {
                throw new UnexpectedException($"The requested ORM class \"{name}\", does not exist.", exp, ApiError.UNKNOWN);
            }
        }

        public static RelationalMapping get(string name, int id, QueryCommand verb = QueryCommand.UPDATE)
        {
            try
            {
                var table = Schema.get(name, false);
                var q = new QueryParams
                {
                    verb = verb,
                    key = id,
                    table = table,
                    values = new Dictionary<SqlColumn, object>()
                };

                var t = (RelationalMapping)Activator.CreateInstance(ormLookup[name], q);

                // The primary key filter is added after the instance is built and before
                // readFromDatabase, so the read targets the row whose key equals id.
                q.where &= new WhereBlock(new WhereClause(q.table.primaryKey, WhereType.EQUALS, q.key));

                t.readFromDatabase();
                return t;
            }
            catch (KeyNotFoundException exp)
            {
                throw new UnexpectedException($"The requested ORM class \"{name}\", does not exist.", exp, ApiError.UNKNOWN);
            }
        }

        /// <summary>
        /// Same steps as the int overload, with a text key.
        /// </summary>
        public static RelationalMapping get(string name, string id, QueryCommand verb = QueryCommand.UPDATE)
        {
            try
            {
                var table = Schema.get(name, false);
                var q = new QueryParams
                {
                    verb = verb,
                    key = id,
                    table = table,
                    values = new Dictionary<SqlColumn, object>()
                };

                var t = (RelationalMapping)Activator.CreateInstance(ormLookup[name], q);

                q.where &= new WhereBlock(new WhereClause(q.table.primaryKey, WhereType.EQUALS, q.key));

                t.readFromDatabase();
                return t;
            }
            catch (KeyNotFoundException exp)
            {
                throw new UnexpectedException($"The requested ORM class \"{name}\", does not exist.", exp, ApiError.UNKNOWN);
            }
        }

        /// <summary>
        /// For a key held as object, such as QueryParams.key: an int key or else its text.
        /// </summary>
        public static RelationalMapping get(string name, object id, QueryCommand verb)
        {
            // Only a boxed int takes the int overload; anything else is sent as text, so 5 uses
            // the int path, while 5L or "A12" go through the string overload as "5" or "A12".
            return id is int intId ? get(name, intId, verb) : get(name, id.ToString(), verb);
        }

        public static RelationalMapping get(string name, int? id)
        {
            // A null id throws InvalidOperationException at the cast, and the verb is always
            // UPDATE.
            return get(name, (int)id, QueryCommand.UPDATE);
        }

        public static bool has(string name)
        {
            // name must already be lowercase, because keys are stored that way.
            return ormLookup.ContainsKey(name);
        }

        public static Version getVersion(string name)
        {
            try
            {
                    // Returns the Revision version of the registered class; Maintenance compares
                    // an incoming class's version against this value.
                    return ormLookup[name].GetCustomAttribute<Revision>().version;
            }
            catch (KeyNotFoundException exp)
            {
                throw new UnexpectedException($"The requested ORM class \"{name}\", does not exist.",exp,ApiError.UNKNOWN);
            }
        }

        /// <summary>
        /// Builds a lambda that casts instance to t and then, for each field, reads reader.GetValue
        /// at that field's ordinal and assigns it only when IsDBNull is false. A database NULL
        /// therefore leaves the field's current value. ordinals needs an entry for every key in
        /// fieldData, or the lookup throws.
        /// </summary>
        public static DeserializeDelegate getDeserializationFunction(Type t, string query, Dictionary<string, int> ordinals, Dictionary<string, FieldInfo> fieldData)
        {
            var getValue = typeof(SqlDataReader).GetMethod("GetValue", new Type[] { typeof(int) });
            var isNull = typeof(SqlDataReader).GetMethod("IsDBNull", new Type[] { typeof(int) });
            var toInt32 = typeof(Convert).GetMethod("ToInt32", new Type[] { typeof(object) });
            var toDbl = typeof(Convert).GetMethod("ToDouble", new Type[] { typeof(object) });
            var nullableIntConstuctor = typeof(int?).GetConstructor(new Type[] { typeof(int) });
            var nullableDblConstuctor = typeof(double?).GetConstructor(new Type[] { typeof(double) });

            var bodyExprs = new List<Expression>();

            var obj = Expression.Parameter(typeof(Object), "instance");
            var data = Expression.Parameter(typeof(SqlDataReader), "reader");

            var temp = Expression.Convert(obj, t);
            var thisVar = Expression.Variable(t, "this");
            var rethis = Expression.Assign(thisVar, temp);
            bodyExprs.Add(thisVar);
            bodyExprs.Add(rethis);

            foreach (var field in fieldData)
            {
                var ord = ordinals[field.Key];

                var fieldGet = Expression.Call(data, getValue, new Expression[] { Expression.Constant(ord) });
                var fieldNotDb = Expression.Not(Expression.Call(data, isNull, new Expression[] { Expression.Constant(ord) }));

                Expression converted;
                Expression assignment;

                var left = Expression.Field(thisVar, field.Value);

                if (field.Value.FieldType.IsGenericType)
                {
                    var g = field.Value.FieldType.GenericTypeArguments[0];
                    if (g == typeof(int))
                    {
                        converted = Expression.Call(toInt32, fieldGet);
                        assignment = Expression.Assign(left, Expression.New(nullableIntConstuctor, converted));
                    }
                    else if (g == typeof(double))
                    {
                        converted = Expression.Call(toDbl, fieldGet);
                        assignment = Expression.Assign(left, Expression.New(nullableDblConstuctor, converted));
                    }
                    else
                    {
                        converted = Expression.Convert(fieldGet, field.Value.FieldType);
                        assignment = Expression.Assign(left, converted);
                    }
                }
                else
                {
                    // Non-generic fields are cast or unboxed straight from the reader's value, so
                    // the boxed value must already have the field's exact type; a boxed short
                    // going into an int field throws InvalidCastException.
                    converted = Expression.Convert(fieldGet, field.Value.FieldType);
                    assignment = Expression.Assign(left, converted);
                }

                // Because of the IsDBNull guard, a DBNull value never reaches the conversion.
                var ifStm = Expression.IfThen(fieldNotDb, assignment);
                bodyExprs.Add(ifStm);
            }

            // thisVar is a block variable, so the cast from object happens once per call rather
            // than once per field.
            var body = Expression.Block(new ParameterExpression[] { thisVar }, bodyExprs);
            var f = Expression.Lambda<DeserializeDelegate>(body, new ParameterExpression[] { obj, data });
            return f.Compile();
        }

        static private KeyValuePair<string, SqlColumn> fieldToColumn(FieldInfo f)
        {
            // colName is null when the field has no Field attribute; both callers pass only fields
            // that have one.
            string colName = f.GetCustomAttribute<Field>()?.name?.ToLower();
            string colType = f.GetCustomAttribute<SqlType>()?.type;
            // When SqlType is present, maxChars is its maxchars, or -1 if none was given; the 0
            // fallback below applies only when SqlType is absent, and for a named column that case
            // throws.
            int? maxChars = f.GetCustomAttribute<SqlType>()?.maxchars;
            bool nullable = f.GetCustomAttribute<NotNull>() == null;
            bool isPrim = f.GetCustomAttribute<PrimaryKey>() != null;

            // A field with [Field("Name")] and [SqlType("nvarchar", 50)] yields key "name", type
            // nvarchar, length 50, nullable and not a key; without SqlType it throws here.
            if (colName != null && colType == null)
            {
                throw new UnexpectedException(
                    $"The field \"{f.Name}\" is marked as a database field but does not have a type.",
                    ApiError.UNKNOWN
                );
            }

            SqlColumn sc = SqlTable.createColumn(new columnDef
            {
                name = colName,
                type = colType,
                nullable = nullable,
                isPK = isPrim,
                length = (maxChars != null ? (int)maxChars : 0)
            });

            return new KeyValuePair<string, SqlColumn>(colName, sc);
        }

        static private bool compatibleTypes(SqlColumn virtualType, SqlColumn actualType)
        {
            // virtualType is the class-side column and actualType the database one; a database
            // type with no key in the table is never compatible.
            return compatibiltyTable.ContainsKey(actualType.EnumType) && compatibiltyTable[actualType.EnumType].Contains(virtualType.EnumType);
        }

        /// <summary>
        /// Runs three checks in order: type, then length of variable-length columns, then primary
        /// key. In strict mode each mismatch throws, except a primary-key change that succeeds;
        /// outside strict mode each is either adjusted in the database or passed over.
        /// </summary>
        static void validateFieldCompatibility(SqlColumn virtualField, SqlColumn actualField, string className,string tableName)
        {
            if (virtualField.EnumType != actualField.EnumType)
            {
                // In strict mode any type difference throws, even one the compatibility table
                // accepts.
                if (strictInit)
                {
                    throw new UnexpectedException($"The ORM class {className} has a field that exists in the database but is not of the same type.",
                    new Dictionary<string, object> {
                        { "field name", virtualField.name },
                        { "ORM type", virtualField.TypeString },
                        { "Database type", actualField.TypeString  }
                        },
                    ApiError.UNKNOWN);
                }
                else
                {
                    // Outside strict mode only types the table rejects throw; an accepted pair,
                    // such as an INT field over a FLOAT column, alters the column to the field's
                    // type.
                    if (!compatibleTypes(virtualField, actualField))
                    {
                        throw new UnexpectedException($"The ORM class {className} has a field that exists in the database but is not of a compatible type.",
                        new Dictionary<string, object> {
                            { "field name", virtualField.name },
                            { "ORM type", virtualField.TypeString },
                            { "Database type", actualField.TypeString  }
                            },
                        ApiError.UNKNOWN);
                    }
                    else
                    {
                        // Errors from the ALTER are swallowed, so the column may keep its old type
                        // while loading carries on.
                        try
                        {
                            DatabaseHelper.Command(
                                "ALTER TABLE " + tableName + " ALTER COLUMN " +
                                virtualField.name + " " + virtualField.TypeString
                            );
                        }
                        catch { }
                    }
                }

            }

            // Length is compared only for NVARCHAR, VARBINARY and VARCHAR fields, and only strict
            // mode acts on it: a 100-character field over a 50-character column throws, while
            // outside strict mode it passes.
            if (virtualField.EnumType == SqlTypes.NVARCHAR ||
                virtualField.EnumType == SqlTypes.VARBINARY ||
                virtualField.EnumType == SqlTypes.VARCHAR
            )
            {

                if ((virtualField as varchar).maxLength > (actualField as varchar).maxLength && strictInit)
                {
                    throw new UnexpectedException($"A field within {className} is longer than its corresponding field in the database.",
                    new Dictionary<string, object> {
                        { "field name", virtualField.name },
                        { "ORM length", (virtualField as varchar).maxLength },
                        { "DB length", (actualField as varchar).maxLength  }
                    }, ApiError.UNKNOWN);
                }
            }

            // Runs only when the field is marked as a key and the column is not; a column that is
            // a key while the field is not is left alone.
            if (virtualField.isPk && !actualField.isPk)
            {
                try
                {
                    // A nullable column is made NOT NULL first, because SQL Server does not accept
                    // a primary key on a nullable column.
                    if (actualField.isNullable)
                    {
                        DatabaseHelper.Command(
                            "ALTER TABLE " + tableName + " ALTER COLUMN " +
                            virtualField.name + " " + virtualField.TypeString +
                            " NOT NULL"
                        );
                    }
                    DatabaseHelper.Command(
                        "ALTER TABLE " + tableName + " ADD PRIMARY KEY (" +
                        virtualField.name + ")"
                    );
                    // Schema's table object gets the new key only after both commands succeed.
                    Schema.get(tableName, false).primaryKey = virtualField;
                }
                catch (Exception exp)
                {
                    // Outside strict mode a failed key change is ignored, leaving the database key
                    // as it was.
                    if (strictInit)
                    {
                        throw new UnexpectedException($"The table class {tableName}'s primary key does not match up with the database.",
                        new Dictionary<string, object> {
                        { "ORM field", virtualField.name },
                        { "ORM isPK", virtualField.isPk },
                        { "DB field", actualField.name },
                        { "DB isPK", actualField.isPk }
                        },
                        exp, ApiError.UNKNOWN);
                    }
                }
            }
        }

        static void addColumnsToTable(List<string> statements, string tableName)
        {
            // With no statements nothing runs; otherwise all missing columns are added in one
            // ALTER TABLE statement, so a failure adds none of them.
            if (statements.Count > 0)
            {
                string cmd = $"ALTER TABLE {tableName} ADD {String.Join(",", statements)}";
                try
                {
                    DatabaseHelper.Command(cmd);
                }
                catch (SqlException exp)
                {
                    // The error detail repeats the statement with one column per line.
                    throw new UnexpectedException($"Could not insert the table {tableName} into the database.",
                        new Dictionary<string, object>
                        {
                            {"sql string", $"\nALTER TABLE {tableName} ADD \n{String.Join(",\n\t", statements)}" }
                        },
                    exp, ApiError.UNKNOWN);
                }
            }
        }

        static void _loadNewTable(Type toLoad, string tableName)
        {
            Dictionary<string, SqlColumn> colData = new Dictionary<string, SqlColumn>();
            string[] colExprs;

            // GetFields returns public fields only, so non-public fields are skipped even when
            // they carry Field; a repeated column name makes Add throw ArgumentException.
            foreach (var field in toLoad.GetFields())
            {
                if (field.GetCustomAttribute<Field>() != null)
                {
                    var fieldData = fieldToColumn(field);
                    colData.Add(fieldData.Key, fieldData.Value);
                }
            }

            colExprs = new string[colData.Count];
            int i = 0;
            foreach (var sqlData in colData)
            {
                // Each definition is the column name, its TypeString, then " NOT NULL" unless the
                // column is nullable and " PRIMARY KEY" when it is marked; a NotNull key field
                // named Id therefore ends in "NOT NULL PRIMARY KEY".
                colExprs[i] = sqlData.Key + " " + sqlData.Value.TypeString +
                    ((sqlData.Value.isNullable) ? "" : " NOT NULL") +
                    ((sqlData.Value.isPk) ? " PRIMARY KEY" : "");
                i++;
            }
            var tableRealName = toLoad.GetCustomAttribute<MappingClass>().name;
            if (tableRealName != null && tableRealName != "")
            {
                Console.WriteLine(tableRealName);
            }
            // Schema receives the table, its column list and its optional other name before the
            // CREATE TABLE command runs.
            Schema.addTable(tableName, colData.Values.ToList(), tableRealName);

            string query = $"CREATE TABLE {tableName} ({String.Join(",", colExprs)})";

            try
            {
                DatabaseHelper.Command(query);
            }
            catch (SqlException exp)
            {
                throw new UnexpectedException($"Could not insert the table {tableName} into the database.",
                    new Dictionary<string, object>
                    {
                        {"sql string", $"\nCREATE TABLE {tableName} (\n{String.Join(",\n\t", colExprs)}\n)" }
                    },
                    exp,ApiError.UNKNOWN);
            }
        }

        static void _loadExistingTable(Type toLoad, string tableName)
        {
            var mySchemaTable = Schema.get(tableName, true);
            Dictionary<string, SqlColumn> colData = new Dictionary<string, SqlColumn>();

            foreach (var field in toLoad.GetFields())
            {
                if (field.GetCustomAttribute<Field>() != null)
                {
                    var fieldData = fieldToColumn(field);
                    colData.Add(fieldData.Key, fieldData.Value);
                }
            }

            List<string> statements = new List<string>();

            foreach (var colDatum in colData)
            {
                // Only the class's fields are visited, so database columns with no matching field
                // are left untouched.
                if (mySchemaTable.hasColumn(colDatum.Key))
                {
                    SqlColumn matchingColumn = mySchemaTable[colDatum.Key];
                    validateFieldCompatibility(colDatum.Value, matchingColumn, toLoad.FullName, tableName);
                }
                else
                {
                    // A new column on an existing table gets only its name and type, with no NOT
                    // NULL or PRIMARY KEY, and is added to Schema's table before the ALTER runs.
                    statements.Add(colDatum.Key + " " + colDatum.Value.TypeString);
                    mySchemaTable.addColumn(colDatum.Value);
                }
            }
            addColumnsToTable(statements, tableName);
            var tableRealName = toLoad.GetCustomAttribute<MappingClass>().name;
            if (tableRealName != null && tableRealName != "")
            {
                // The other name is set only when it is non-empty; otherwise any earlier value
                // stays.
                mySchemaTable.pluralName = tableRealName;
            }
        }
        public static void loadORMClass(Type toLoad)
        {
            // The lowercased table name is the key for Schema and for all four dictionaries.
            string tableName = toLoad.GetCustomAttribute<MappingClass>().table.ToLower();
            if (toLoad.GetCustomAttribute<Revision>() == null)
            {
                throw new UnexpectedException(
                    $"The ORM class {toLoad.Name} is missing a {nameof(Revision)} attribute.",
                    ApiError.UNKNOWN
                );
            }
            // Schema decides the path: an existing table is reconciled, and a missing one is
            // created.
            if (Schema.tableExists(tableName, true))
            {
                _loadExistingTable(toLoad, tableName);
            }
            else
            {
                _loadNewTable(toLoad, tableName);
            }

            Dictionary<string, FieldInfo> fieldData = new Dictionary<string, FieldInfo>();
            Dictionary<string, DynamicAccessor> fieldMap = new Dictionary<string, DynamicAccessor>();

            // This second pass over the fields builds the accessor map and the field list under
            // the same lowercased names that serve as column names.
            foreach (var field in toLoad.GetFields())
            {
                var fieldAtts = field.GetCustomAttribute<Field>();

                if (fieldAtts != null)
                {
                    var colName = fieldAtts.name.ToLower();
                    fieldMap.Add(colName, new DynamicAccessor(field));
                    fieldData.Add(colName, field);
                }
            }

            var queryFormat = "SELECT {0} FROM {1}";

            var ordinals = new Dictionary<string, int>();
            var selectors = new string[fieldMap.Count()];

            // selectors and ordinals come from the same walk over fieldMap, so each column's
            // ordinal matches its position in the SELECT list; fields Id and Name on table person
            // give "SELECT id, name FROM person", with id at 0 and name at 1.
            int i = 0;
            foreach (var pair in fieldMap)
            {
                selectors[i] = pair.Key;
                ordinals.Add(pair.Key, i);
                i++;
            }

            var readQuery = String.Format(queryFormat, String.Join(", ", selectors), tableName);

            var deserializer = getDeserializationFunction(toLoad, readQuery, ordinals, fieldData);

            // Reloading a table replaces all four entries, so later lookups use the new class; a
            // first load adds them.
            if (ormLookup.ContainsKey(tableName))
            {
                ormLookup[tableName] = toLoad;
                classFields[tableName] = fieldMap;
                readQueries[tableName] = readQuery;
                deserializationFunctions[tableName] = deserializer;
            }
            else
            {
                ormLookup.Add(tableName, toLoad);
                classFields.Add(tableName, fieldMap);
                readQueries.Add(tableName, readQuery);
                deserializationFunctions.Add(tableName, deserializer);
            }



        }

        /// <summary>
        /// Every registry is recreated, so calling init again drops all earlier registrations.
        /// </summary>
        static void _init(Assembly[] mappingAssemblies, bool strict = true)
        {
            ormLookup = new Dictionary<string, Type>();
            classFields = new Dictionary<string, Dictionary<string, DynamicAccessor>>();
            deserializationFunctions = new Dictionary<string, DeserializeDelegate>();
            readQueries = new Dictionary<string, string>();

            strictInit = strict;

            foreach (var mappingAssembly in mappingAssemblies)
            {
                var ormClasses = from t in mappingAssembly.GetTypes()
                                 where t.GetCustomAttribute<MappingClass>() != null
                                 select t;


                // Every class in an assembly is checked for RelationalMapping before any of them
                // loads, so one bad class stops that assembly before its tables are touched;
                // assemblies handled earlier stay loaded.
                foreach(var t in ormClasses.ToArray())
                {
                    if (!t.IsSubclassOf(typeof(RelationalMapping)))
                    {
                        throw new UnexpectedException(
                            $"The class {t.Name} does not inherit from {nameof(RelationalMapping)}.",
                            ApiError.UNKNOWN
                            );
                    }
                }

                foreach (var ormClass in ormClasses)
                {
                    loadORMClass(ormClass);
                }
            }

        }

        public static void init(Assembly[] mappingAssemblies, bool strict = true)
        {
            _init(mappingAssemblies, strict);
        }
        public static void init(Assembly mappingContainer, bool strict = true)
        { 
            _init(new Assembly[] { mappingContainer }, strict);
        }
        public static void init(bool strict = true)
        {
            // Uses the assembly that contains MappingMeta itself.
            _init(new Assembly[] { Assembly.GetExecutingAssembly() }, strict);
        }

    }
}

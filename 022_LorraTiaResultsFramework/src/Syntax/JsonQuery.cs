/*
 * Holds a client query decoded from JSON and turns it into the framework's SQL-side objects.
 * Newtonsoft.Json fills the write-only fields, order and data members and the where and join
 * members with raw names and JSON values. Assigning tableRef then resolves those names against the
 * table's SqlColumn objects, building joins, sort rules, a field map and typed data.
 * convertToQueryParams copies the resolved state into a QueryParams, picks the verb and column
 * list, and calls convertWhere, which reads the where dictionary either as a flat AND of clauses
 * or as nested and/or lists through the recursive convertBooleanList. Joins met while parsing sort
 * or filter clauses go into one shared list, reusing an equal JoinClause instead of adding a
 * second one.
 */
using LorraTia.Results.Framework.Syntax;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Reflection;
namespace LorraTia.Results.Framework.Syntax
{
    /// <summary>
    /// Represents a set of parameters representing a 
    /// data and parameter request from a client application.
    /// </summary>
    public class JsonQuery
    {
        /// <summary>
        /// Operator names accepted inside a clause object, matched exactly as written: toOperator
        /// looks them up with the dictionary's default comparer, so "gt" maps to WhereType.GREATER
        /// while "GT" or "Gt" is not found and is reported as an invalid operator.
        /// </summary>
        private static Dictionary<string, WhereType> opCodes = new Dictionary<string, WhereType>
        {
            {"gt", WhereType.GREATER},
            {"gte", WhereType.GREATEREQUAL},
            {"lt", WhereType.LESS},
            {"lte", WhereType.LESSEQUAL},
            {"between", WhereType.BETWEEN},
            {"in", WhereType.IN},
            {"nin", WhereType.NIN},
            {"neq", WhereType.NOTEQUALS},
            {"eq", WhereType.EQUALS},
            {"like", WhereType.LIKE},
            {"nlike", WhereType.NLIKE}
        };
        private static string[] operators = new[] { "gt", "gte", "lt", "lte", "between", "in", "nin", "neq", "eq", "like", "nlike" };
        
        /// <summary>
        /// Used only for non-deserialized requests.
        /// </summary>
        public UserModel user;
        /// <summary>
        /// SQL equivalent of request. Given URL endpoint for an unknown table.
        /// </summary>
        public QueryCommand verb; //REST verb
        /// <summary>
        /// Logic table chosen by URL endpoint.
        /// </summary>
        public LogicClass logic;
        /// <summary>
        /// Set by JsonQueryConverter for custom endpoints: isCustom marks a call to a custom
        /// method, isKeyCustom one whose key travels in primaryKey, method holds the reflected
        /// method to run, and customData the query-string collection, assigned only when it has
        /// keys.
        /// </summary>
        public bool isCustom;
        public bool isKeyCustom;
        public MethodInfo method;
        public NameValueCollection customData;
        /// <summary>
        /// Resolved joins, created from the join list and extended by sort rules that name another
        /// table. convertToQueryParams hands this same list to QueryParams.joins before
        /// convertWhere runs, so joins added while parsing the filter are appended to it as well.
        /// </summary>
        public List<JoinClause> joins;

        /// <summary>
        /// count, sum and options come from the first URL segment of a READ request;
        /// convertToQueryParams ranks count above sum and sum above options when choosing the verb.
        /// </summary>
        private bool _isCount;
        public bool isCount {
            get { return _isCount; }
            set { _isCount = value; }
        }
        private bool _isSum;
        public bool isSum
        {
            get { return _isSum; }
            set { _isSum = value; }
        }
        private bool _isOptions;
        public bool isOptions
        {
            get { return _isOptions; }
            set { _isOptions = value; }
        }
        /// <summary>
        /// Key taken from the URL: a float, int or string from
        /// JsonQueryConverter.convertPrimaryKey, or the raw joined string for a custom key method.
        /// convertToQueryParams puts it into the values for CREATE and into the where block for
        /// every other verb.
        /// </summary>
        private object _primaryKey;
        public object primaryKey {
            get { return _primaryKey; }
            set { _primaryKey = value; }
        }
        /// <summary>
        /// The <see cref="SqlTable" /> instance linked to the class in the request.
        /// </summary>
        private SqlTable _table;
        /// <summary>
        /// Assigning the table runs the whole conversion of the deserialized members, so fields,
        /// order, join and data have to be filled before it; the converter sets it after
        /// deserializing the filter. Each assignment rebuilds, from the raw values that are
        /// present, the data map, the join list, the sort rules and the field map.
        /// </summary>
        public SqlTable tableRef {
            get { return _table; }
            set { _table = value; convertDeserializedData(); }
        }
        private Dictionary<SqlColumn, bool> _fields;
        /// <summary>
        /// Resolved field selection, column to include flag; it stays null when the request had no
        /// fields member, and convertToQueryParams then leaves the column list unset.
        /// </summary>
        public Dictionary<SqlColumn, bool> fieldsRef { get { return _fields;} }
        /// <summary>
        /// A dictionary specifying which fields in a record,
        /// and/or what field attributes should returned by a
        /// query.
        /// </summary>
        private Dictionary<string, bool> _deserializedFields;
        /// <summary>
        /// Write-only input filled by the JSON deserializer: keys are column names in any case,
        /// values true to include a column or false to exclude it.
        /// </summary>
        public Dictionary<string, bool> fields {
            set { _deserializedFields = value; }
        }
        /// <summary>
        /// The <see cref="OrderClause"/> instances linked to the
        /// request's sorting options.
        /// </summary>
        private List<OrderClause> _order;
        /// <summary>
        /// Resolved sort rules, null when the request had no order member.
        /// </summary>
        public List<OrderClause> orderRef { get { return _order; } }
        /// <summary>
        /// A list of objects representing the request's sorting options.
        /// </summary>
        private List<object> _deserializedOrder;
        /// <summary>
        /// Each entry has to be a JObject with "field" and, optionally, "isAsc", "from" and
        /// "column"; an entry of another type fails the cast in the conversion loop.
        /// </summary>
        public List<object> order {
            set {  _deserializedOrder = value; }
        }
        /// <summary>
        /// The number of records to skip before processing.
        /// </summary>
        private int? _skip;
        /// <summary>
        /// skip and limit are copied unchanged to QueryParams.offset and amount; a null value
        /// leaves them unset there.
        /// </summary>
        public int? skip {
            get { return _skip; }
            set { _skip = value; }
        }
        /// <summary>
        /// The number of records to return.
        /// </summary>
        private int? _limit;
        public int? limit {
            get { return _limit; }
            set { _limit = value; }
        }
        /// <summary>
        /// Dictionary of arbitrary requirements to apply to returned records.
        /// </summary>
        /// <remarks>Nested Dictionaries conveniently represent the boolean operators.</remarks>
        private Dictionary<string, object> _where;
        /// <summary>
        /// Top-level filter: either column names (or names starting with '$') mapped to operator
        /// objects, or a first key "and" or "or" whose value is a list of such objects;
        /// convertWhere decides which form applies by looking only at the first key.
        /// </summary>
        public Dictionary<string, object> where {
            get { return _where; }
            set { _where = value; }
        }
        private List<JoinJSON> _join;
        /// <summary>
        /// Raw join requests from the client, turned into JoinClause objects in joins when tableRef
        /// is assigned.
        /// </summary>
        public List<JoinJSON> join {
            get { return _join; }
            set { _join = value; }
        }
        /// <summary>
        /// The <see cref="SqlColumn"/> instances linked to the column
        /// in the request (HTTP POST form data).
        /// </summary>
        private Dictionary<SqlColumn, object> _data;
        /// <summary>
        /// Record values keyed by resolved column, built by convertDeserializedFieldsData; null
        /// while no body has been set.
        /// </summary>
        public Dictionary<SqlColumn, object> dataRef { get { return _data; } }
        /// <summary>
        /// The request's HTTP POST form data or a request for data modification.
        /// </summary>
        /// <remarks>
        /// <para>A post request should contain column names as keys and arbitrary parameters for updating the database as values.</para>
        /// </remarks>
        private Dictionary<string, object> _deserializedData;
        /// <summary>
        /// Set from the request body by JsonQueryConverter; date values arrive as strings because
        /// the converter's serializer settings turn date parsing off.
        /// </summary>
        public Dictionary<string, object> data
        {
            set { _deserializedData = value; }
        }

        /// <summary>
        /// Converts the deserialized, 'friendly' columns represented in _data into actual <see cref="SqlColumn" /> objects.
        /// </summary>
        public void convertDeserializedFieldsData() {
            // Needs _table set. Each call replaces _data with a new map, so a second call after
            // the body has been assigned produces the complete map instead of appending to an
            // older one.
            if (_deserializedData != null) {
                _data = new Dictionary<SqlColumn, object>();
                foreach (KeyValuePair<string, object> f in _deserializedData) {
                    try {
                        // Each body key is lowercased before the table lookup, so "UserName" and
                        // "username" address the same column; a name the table lacks raises
                        // KeyNotFoundException, which the catch below wraps with the offending
                        // name.
                        SqlColumn column = _table[f.Key.ToLower()];
                        // Only DATETIME columns are converted, with Convert.ToDateTime on the
                        // string the deserializer left; DATETIME2 and every other type keep the
                        // deserialized value unchanged.
                        if (column.EnumType == SqlTypes.DATETIME) {
                            _data.Add(column, Convert.ToDateTime(f.Value));
                        } else {
                            _data.Add(column, f.Value);
                        }
                    } catch (KeyNotFoundException keyE) {
                        throw new UnexpectedException("A column reference within an API request body could not be deserialized as a SqlColumn object.",
                            new Dictionary<string,object>()
                            {
                              { "column name", f.Key }  
                            }, keyE, ApiError.UNKNOWN);
                    }
                }
            }
        }
        /// <summary>
        /// Converts keys in the deserialized request packet into their SQL equivalents, using the <see cref="Schema"/> class to determine appropriate data for each _column.
        /// </summary>
        /// <exception cref="KeyNotFoundException">Thrown if a key in the request packet is not found in the <see cref="SqlTable"/></exception>
        private void convertDeserializedData() {
            // Data is resolved first, then the explicit join list, so that the sort rules below
            // can find and reuse those joins instead of adding copies.
            convertDeserializedFieldsData();
            /*
             * Add logic join uri to linked objects.
             */
            if (_join != null)
            {
                // A new list replaces any earlier joins each time this runs with a join list
                // present.
                joins = new List<JoinClause>();
                foreach (JoinJSON entry in _join)
                {
                    JoinClause linked = new JoinClause();
                    linked.localTable = _table;
                    // key names the local column, from a logic class whose table comes from
                    // Schema, column that table's key column, and fields the foreign columns for
                    // sqlColumns, all lowercased. E.g. {key:"authorid", from:"authors",
                    // column:"id", fields:["name"]} links local authorid to authors.id and lists
                    // authors.name.
                    linked.localKey = _table[entry.key.ToLower()];
                    linked.foreignTable = Schema.get(LogicMeta.getClass(entry.from.ToLower()).table, false);
                    linked.foreignKey = linked.foreignTable[entry.column.ToLower()];
                    linked.sqlColumns = new List<SqlColumn>();
                    foreach (String column in entry.fields)
                    {
                        linked.sqlColumns.Add(linked.foreignTable[column.ToLower()]);
                    }
                    joins.Add(linked);
                }
            }
            /*
             * Parse order rules, convert them to their friendly counterparts.
             */
            if (_deserializedOrder != null)
            {
                _order = new List<OrderClause>();
                // The cast to JObject happens per entry, so a single malformed entry stops the
                // whole order conversion.
                foreach (JObject entry in _deserializedOrder)
                {
                    OrderClause newRule = new OrderClause();
                    // A "from" entry sorts on a joined table: field holds
                    // "localcolumn.foreigncolumn" and needs the dot. E.g. {field:"authorid.name",
                    // from:"authors"} links local authorid to authors.authorid, since no "column"
                    // is given, and sorts by authors.name. Here the dotted names are used as
                    // written, without lowercasing.
                    if (entry["from"] != null) {
                        String[] frag = ((String)entry["field"]).Split('.');
                        String localColumnString = frag[0];
                        String foreignColumnString = frag[1];
                        SqlTable tableRef = Schema.get(LogicMeta.getClass(((String)entry["from"]).ToLower()).table, false);
                        JoinClause link = new JoinClause();
                        link.localTable = _table;
                        link.localKey = _table[localColumnString];
                        link.foreignTable = tableRef;
                        if (entry["column"] != null) {
                            link.foreignKey = tableRef[(String)entry["column"]];
                        } else {
                            link.foreignKey = tableRef[localColumnString];
                        }
                        // An equal join already in the list is reused, so each join appears once
                        // and the rule points at the listed instance; only a join not yet present
                        // is appended, and the list is created when none exists yet.
                        if (joins != null)
                        {
                            bool found = false;
                            foreach (JoinClause join in joins)
                            {
                                if (join.Equals(link))
                                {
                                    found = true;
                                    link = join;
                                    break;
                                }
                            }
                            if (!found)
                            {
                                joins.Add(link);
                            }
                        }
                        else
                        {
                            joins = new List<JoinClause>();
                            joins.Add(link);
                        }
                        newRule.column = tableRef[foreignColumnString];
                        newRule.join = link;
                    } else
                    {
                        // A plain entry sorts on a local column named by "field", lowercased.
                        newRule.column = _table[((String)entry["field"]).ToLower()];
                    }
                    // A missing isAsc means ascending; when isAsc is false the rule keeps the
                    // isAscending value OrderClause starts with.
                    if (entry["isAsc"] == null || (Boolean)entry["isAsc"])
                    {
                        newRule.isAscending = true;
                    }
                    _order.Add(newRule);
                }
            }
            /*
             * Parse field selections and conver them to their
             * friendly counterparts.
             */
            if (_deserializedFields != null)
            {
                // Fields are keyed by SqlColumn, so two names that lowercase to the same column,
                // such as "Name" and "name", make Add throw ArgumentException, which is reported
                // as a field given more than once.
                _fields = new Dictionary<SqlColumn, bool>();
                try
                {
                    foreach (KeyValuePair<string, bool> field in _deserializedFields)
                    {
                        _fields.Add(_table[field.Key.ToLower()],field.Value);
                    }
                } catch (ArgumentException keyE)
                {
                    throw new UnexpectedException("The same field was specified multiple times in the API request.", keyE, ApiError.UNKNOWN);
                }
            }
        }
        /// <summary>
        /// Converts a JsonQuery instance into a version that can be used by the <see cref="Controller"/> class.
        /// </summary>
        /// <param name="query">The query to convert.</param>
        /// <returns>The converted data.</returns>
        public static QueryParams convertToQueryParams(JsonQuery query)
        {
            // Reads only the resolved members, so tableRef has to have been assigned first;
            // columns, sort, joins, offset, amount and values are copied only when present.
            QueryParams result = new QueryParams();
            result.table = query.tableRef;
            result.user = query.user;

            if (query.primaryKey != null) {
                result.key = query.primaryKey;
            }

            // The flags from the URL override the request verb: count wins over sum and sum over
            // options, and only when none is set does the stored verb pass through.
            if (query.isCount)
            {
                result.verb = QueryCommand.COUNT;
            } else if (query.isSum)
            {
                result.verb = QueryCommand.SUM;
            } else if (query.isOptions) {
                result.verb = QueryCommand.OPTIONS;
            } else
            {
                result.verb = query.verb;
            }

            //Handle field selection properly
            if (query.fieldsRef != null) {
                List<SqlColumn> fields = new List<SqlColumn>();
                // Inclusion mode when any flag is true, exclusion mode otherwise. E.g. with
                // columns id, name and email, {email:false} yields id and name, {name:true,
                // email:false} yields only name, and an empty map yields every column; the list
                // follows the table's column order, not the request's.
                bool shouldAddUnspecified = true;
                foreach (KeyValuePair<SqlColumn, bool> field in query.fieldsRef) {
                    if (field.Value) {
                        shouldAddUnspecified = false;
                        break;
                    }
                }

                foreach (KeyValuePair<string, SqlColumn> column in query.tableRef.columns) {
                    if (shouldAddUnspecified) {
                        if (!query.fieldsRef.ContainsKey(column.Value)) {
                            fields.Add(column.Value);
                        }
                    } else if (query.fieldsRef.ContainsKey(column.Value) && query.fieldsRef[column.Value]) {
                        fields.Add(column.Value);
                    }
                }
                result.columns = fields;
            }
            //Handle sorting properly.
            if (query.orderRef != null) {
                result.sort = query.orderRef;
            }

            if (query.joins != null) {
                // The same list object is passed on, so the joins convertWhere adds below also
                // appear in query.joins.
                result.joins = query.joins;
            }
     
            //Handle skip.
            if (query.skip.HasValue) {
                result.offset = query.skip;
            }
            //Handle limit
            if (query.limit.HasValue) {
                result.amount = query.limit;
            }
            //Handle POST form data values
            if (query.dataRef != null)
            {
                result.values = query.dataRef;
            }
            //Handle where clauses
            if (query.where != null)
            {
                // The filter is converted after joins are assigned, so the joins it needs merge
                // with the ones from the join list and the sort rules.
                result.where = convertWhere(query, result);
            }
            //Add primary key to form data if POST
            if (query.primaryKey != null) {
                // For CREATE the key becomes a column value; if the body already named the primary
                // key column, Add throws ArgumentException, reported as a key placed in the body.
                if (query.verb == QueryCommand.CREATE)
                {
                    try
                    {
                        result.values.Add(query.tableRef.primaryKey, query.primaryKey);
                    } catch (ArgumentException keyE) {
                        throw new UnexpectedException("The primary key of the record was inserted into the body of a POST request.", keyE, ApiError.UNKNOWN);
                    }
                }
                else
                {
                    // For every other verb the key is ANDed onto the where block as an equality
                    // test on the primary key column, after the client's filter has been
                    // converted.
                    result.where &= new WhereClause(query.tableRef.primaryKey, WhereType.EQUALS, query.primaryKey, null);
                }
            }
            return result;
        }
        public static WhereBlock convertWhere(JsonQuery query, QueryParams queryParams)
        {
            // Flat path: when the first key is a local column or starts with '$', every entry is
            // read as one AND of clauses. Otherwise the first key has to be "and" or "or" and its
            // list goes to convertBooleanList. Joins any clause needs are added to, or reused
            // from, queryParams.joins.
            WhereBlock block = new WhereBlock();
            // An empty where object such as {} is rejected here, since First() below needs an
            // entry.
            if (query.where.Count < 1)
                throw new UnexpectedException("A query was made against the API with an empty where clause specified.", ApiError.UNKNOWN);

            KeyValuePair<string, object> firstClause = query.where.First();
            SqlTable tableRef = query.tableRef;
            JObject controlDef = null;
            try {
                // Only object values carry "from"; a non-object value, such as the array under
                // "and", fails the cast, which is swallowed and leaves controlDef null.
                controlDef = (JObject) firstClause.Value;
            } catch {

            }
            JoinClause link = null;
            String columnString = firstClause.Key.ToLower();
            String fieldColumnString = columnString;
            // A joined first clause has a key of the form "localcolumn.foreigncolumn": the parts
            // drive both the column check below and a join that is added to queryParams.joins, or
            // matched to an equal one already there.
            if (controlDef != null && controlDef["from"] != null) {
                string[] frag = columnString.Split('.');
                columnString = frag[0];
                fieldColumnString = frag[1];
                tableRef = Schema.get(LogicMeta.getClass(((String)controlDef["from"]).ToLower()).table, false);
                link = new JoinClause();
                link.localTable = query.tableRef;
                link.localKey = query.tableRef[columnString];
                link.foreignTable = tableRef;
                if (controlDef["column"] != null)
                {
                    link.foreignKey = tableRef[(String)controlDef["column"]];
                } else
                {
                    link.foreignKey = tableRef[columnString];
                }
                if (queryParams.joins != null) {
                    bool found = false;
                    foreach (JoinClause join in queryParams.joins) {
                        if (join.Equals(link))
                        {
                            found = true;
                            link = join;
                            break;
                        }
                    }
                    if (!found) {
                        queryParams.joins.Add(link);
                    }
                } else {
                    queryParams.joins = new List<JoinClause>();
                    queryParams.joins.Add(link);
                }
            }
            
            // The path is chosen from the first key alone; the other keys are checked one by one
            // inside the loop, where an unknown column fails with KeyNotFoundException.
            if (query.tableRef.hasColumn(columnString) || columnString[0] == '$')
            {
                if (link == null || tableRef.hasColumn(fieldColumnString))
                {
                    block.logic = ClauseBooleanArgument.AND;
                    foreach (KeyValuePair<string, object> clause in query.where)
                    {
                        // Errors in one clause are wrapped by kind: a missing column, an empty
                        // clause object (First() on nothing), or anything else. The general catch
                        // also receives UnexpectedException thrown inside, such as an unknown
                        // operator from toOperator or the IN-list error, and wraps it once more.
                        try
                        {
                            // Each clause value is re-serialized and parsed into a dictionary
                            // whose first entry supplies the operator and the operand; e.g.
                            // {"age":{"gt":30}} gives ("gt", 30) and WhereType.GREATER. The cast
                            // on the next line means each clause value has to be a JSON object.
                            KeyValuePair<string, object> control = JsonConvert.DeserializeObject<Dictionary<string, object>>(clause.Value.ToString()).First();
                            String columnArgumentString = clause.Key.ToLower();
                            JObject jsonDef = (JObject)clause.Value;
                            // A '$' key becomes a CustomWhereClause named by the rest of the key,
                            // e.g. "$nearby" gives "nearby", and the whole JSON object is passed
                            // along; no column lookup or operator applies to it.
                            if (columnArgumentString[0] == '$')
                            {
                                block &= new CustomWhereClause(columnArgumentString.Substring(1), jsonDef);
                                continue;
                            }
                            var comparison = toOperator(control.Key);
                            // Each clause picks its own table: a joined clause switches to the
                            // foreign table and its join, any other resets to the local table with
                            // no link, so joined and local clauses can share one where object.
                            if (jsonDef["from"] != null)
                            {
                                String[] frag = columnArgumentString.Split('.');
                                columnArgumentString = frag[0];
                                fieldColumnString = frag[1];
                                tableRef = Schema.get(LogicMeta.getClass(((String)jsonDef["from"]).ToLower()).table, false);
                                link = new JoinClause();
                                link.localTable = query.tableRef;
                                link.localKey = query.tableRef[columnArgumentString];
                                link.foreignTable = tableRef;
                                if (jsonDef["column"] != null)
                                {
                                    link.foreignKey = tableRef[(String)jsonDef["column"]];
                                }
                                else
                                {
                                    link.foreignKey = tableRef[columnArgumentString];
                                }
                                if (queryParams.joins != null)
                                {
                                    bool found = false;
                                    foreach (JoinClause join in queryParams.joins)
                                    {
                                        if (join.Equals(link))
                                        {
                                            found = true;
                                            link = join;
                                            break;
                                        }
                                    }
                                    if (!found)
                                    {
                                        queryParams.joins.Add(link);
                                    }
                                }
                                else
                                {
                                    queryParams.joins = new List<JoinClause>();
                                    queryParams.joins.Add(link);
                                }
                            } else
                            {
                                tableRef = query.tableRef;
                                fieldColumnString = columnArgumentString;
                                link = null;
                            }
                            SqlColumn column = tableRef[fieldColumnString];
                            // IN, NIN and BETWEEN take a JSON array, passed on as object[]; e.g.
                            // {"id":{"in":[1,2,3]}} yields an IN clause over three values. The
                            // array length is not checked here, BETWEEN included.
                            if (comparison == WhereType.IN || comparison == WhereType.NIN || comparison == WhereType.BETWEEN)
                            {
                                try
                                {
                                    object[] list = JsonConvert.DeserializeObject<List<object>>(control.Value.ToString()).ToArray();
                                    block &= new WhereClause(column, comparison, list, link);
                                    continue;
                                }
                                catch (Exception inE)
                                {
                                    throw new UnexpectedException("The filter value of a BETWEEN, NIN or IN operator could not be deserialized.",
                                        new Dictionary<string, object>
                                        {
                                            {"filter value", control.Value.ToString() }
                                        }, inE, ApiError.UNKNOWN);
                                }
                            }
                            block &= new WhereClause(column, comparison, control.Value, link);
                        }
                        catch (KeyNotFoundException keyE)
                        {
                            throw new UnexpectedException("An API query attempted to access a column that is not accessible or is not present in the specified table.", keyE, ApiError.UNKNOWN);
                        } catch (InvalidOperationException opE)
                        {
                            throw new UnexpectedException("A sub-clause of a requests where clause was empty.", new Dictionary<string, object>
                            {
                                {"clause key", clause.Key }
                            }, opE, ApiError.UNKNOWN);

                        }
                        catch (Exception o)
                        {
                            throw new UnexpectedException("Part of a where clause could not be deserialized.",
                                new Dictionary<string, object>
                            {
                                { "clause key", clause.Key },
                                { "clause value", clause.Value.ToString() }
                            }, o, ApiError.UNKNOWN);
                        }
                    }
                    return block;
                }
            }
            // The and/or keyword is compared to the key as written, so "AND" does not match; only
            // the first entry is read, and its converted cluster is combined into a block whose
            // logic is AND.
            if (firstClause.Key.Equals("and"))
            {
                block.logic = ClauseBooleanArgument.AND;
                block &= convertBooleanList(ClauseBooleanArgument.AND, query.where, query.tableRef, queryParams);
            }
            else if (firstClause.Key.Equals("or"))
            {
                block.logic = ClauseBooleanArgument.AND;
                block &= convertBooleanList(ClauseBooleanArgument.OR, query.where, query.tableRef, queryParams);
            }
            else
            {
                throw new UnexpectedException("A query was made against the API with a where clause that contains an invalid sub-clause.", 
                    new Dictionary<string, object>
                    {
                        { "clause key", firstClause.Key }
                    }, ApiError.UNKNOWN);
            }
            return block;
        }
        /// <summary>
        /// Parses the array stored under the first key of items, e.g.
        /// [{"age":{"lt":18}},{"age":{"gt":65}}] under "or", and combines each element into one
        /// cluster with AND or OR according to arg. Element keys may be local columns, dotted keys
        /// with "from", '$' names, or nested "and"/"or" keywords, always resolved against the local
        /// table passed in.
        /// </summary>
        private static WhereBlock convertBooleanList(ClauseBooleanArgument arg, Dictionary<string, object> items, SqlTable table, QueryParams queryParams)
        {
            WhereBlock cluster = new WhereBlock();
            // Any failure in this list, including UnexpectedException from toOperator or from a
            // nested call, is caught at the end and wrapped, so an error raised n levels deep
            // gains one wrapper per level.
            try
            {
                KeyValuePair<string, object> first = items.First();
                foreach (Dictionary<string, object> entry in JsonConvert.DeserializeObject<List<Dictionary<string, object>>>(first.Value.ToString()))
                {
                    // Only the first key of each array element is used; any further keys in the
                    // same element are ignored.
                    KeyValuePair<string, object> kv = entry.ElementAt(0);
                    JObject controlDef = null;
                    try
                    {
                        controlDef = (JObject)kv.Value;
                    }
                    catch
                    {

                    }
                    JoinClause link = null;
                    SqlTable tableRef = null;
                    String columnArgumentString = null;
                    String columnString = kv.Key.ToLower();
                    // Joined elements work as in convertWhere: the dotted key is split, the
                    // foreign table is fetched through its logic class, and the join is added to
                    // queryParams.joins or matched to an equal one; here the "column" name is
                    // lowercased.
                    if (controlDef != null && controlDef["from"] != null)
                    {
                        string[] frag = columnString.Split('.');
                        columnString = frag[0];
                        columnArgumentString = frag[1];
                        tableRef = Schema.get(LogicMeta.getClass(((String)controlDef["from"]).ToLower()).table, false);
                        link = new JoinClause();
                        link.localTable = table;
                        link.localKey = table[columnString];
                        link.foreignTable = tableRef;
                        if (controlDef["column"] != null)
                        {
                            link.foreignKey = tableRef[((String)controlDef["column"]).ToLower()];
                        }
                        else
                        {
                            link.foreignKey = tableRef[columnString];
                        }
                        if (queryParams.joins != null)
                        {
                            bool found = false;
                            foreach (JoinClause join in queryParams.joins)
                            {
                                if (join.Equals(link))
                                {
                                    found = true;
                                    link = join;
                                    break;
                                }
                            }
                            if (!found)
                            {
                                queryParams.joins.Add(link);
                            }
                        }
                        else
                        {
                            queryParams.joins = new List<JoinClause>();
                            queryParams.joins.Add(link);
                        }
                    }
                    else
                    {
                        tableRef = table;
                        columnArgumentString = columnString;
                        link = null;
                    }
                    // The order of tests matters: '$' names first, then a column of the chosen
                    // table, then the "and" and "or" keywords, so a column named "and" is read as
                    // a column.
                    if (columnString[0] == '$')
                    {
                        // Custom clauses are always combined with &=, whatever arg is; controlDef
                        // is null here when the element's value is not an object.
                        cluster &= new CustomWhereClause(columnString.Substring(1), controlDef);
                    }
                    else if (tableRef.hasColumn(columnArgumentString))
                    {
                        SqlColumn column = tableRef[columnArgumentString];
                        cluster.logic = arg;
                        // The operator is the first entry of the element's value object, as in
                        // convertWhere.
                        KeyValuePair<string, object> control = JsonConvert.DeserializeObject<Dictionary<string, object>>(entry.ElementAt(0).Value.ToString()).ElementAt(0);
                        var comparison = toOperator(control.Key);
                        WhereClause element = null;
                        if (comparison == WhereType.IN || comparison == WhereType.NIN || comparison == WhereType.BETWEEN)
                        {
                            object[] list = JsonConvert.DeserializeObject<List<object>>(control.Value.ToString()).ToArray();
                            element = new WhereClause(column, comparison, list, link);
                        }
                        else
                        {
                            element = new WhereClause(column, comparison, control.Value, link);
                        }
                        // Whether the element joins the cluster by AND or OR follows arg, the
                        // keyword that introduced this list.
                        if (arg == ClauseBooleanArgument.AND)
                        {
                            cluster &= element;
                        }
                        else
                        {
                            cluster |= element;
                        }
                    }
                    else if (kv.Key.Equals("and"))
                    {
                        cluster.logic = arg;
                        if (arg == ClauseBooleanArgument.AND)
                        {
                            // A nested keyword passes its single-entry element as items, so the
                            // recursive call reads the array under that keyword; the nested
                            // cluster is joined to this one according to this list's arg.
                            cluster &= convertBooleanList(ClauseBooleanArgument.AND, entry, table, queryParams);
                        }
                        else
                        {
                            cluster |= convertBooleanList(ClauseBooleanArgument.AND, entry, table, queryParams);
                        }
                    }
                    else if (kv.Key.Equals("or"))
                    {
                        cluster.logic = arg;
                        if (arg == ClauseBooleanArgument.AND)
                        {
                            cluster &= convertBooleanList(ClauseBooleanArgument.OR, entry, table, queryParams);
                        }
                        else
                        {
                            cluster |= convertBooleanList(ClauseBooleanArgument.OR, entry, table, queryParams);
                        }
                    }
                    else
                    {
                        // Reached by a dotted key without "from", or by a name that is neither a
                        // column of the chosen table nor a keyword.
                        throw new UnexpectedException("The requests attempted to access a field that is inaccessible or does not exist.", ApiError.UNKNOWN);
                    }
                }
                return cluster;
            } catch (InvalidOperationException EmptyClauseE)
            {
                throw new UnexpectedException("The request had an empty where clause.", EmptyClauseE, ApiError.UNKNOWN);
            } catch (KeyNotFoundException keyE)
            {
                throw new UnexpectedException("An attempt was made to reference a column within the table that does not exist.", keyE, ApiError.UNKNOWN);
            } catch (Exception e) {
                throw new UnexpectedException("A sub-clause of the requests where clause could not be deserialized.", e, ApiError.UNKNOWN);
            }
        }
        /// <summary>
        /// Converts a C# string comparison operator into the internal enum representative.
        /// </summary>
        /// <param name="op">The name of the operator string</param>
        /// <exception cref="UnexpectedException">Thrown if the operator specified is not a valid operator.</exception>
        public static WhereType toOperator(String op)
        {
            // The lookup is exact and case-sensitive; an unknown name such as "ge" raises
            // UnexpectedException that carries the operator.
            try
            {
                return opCodes[op];
            }
            catch (KeyNotFoundException keyE)
            {
                throw new UnexpectedException("An invalid operator was specified in the where clause of the request.",
                    new Dictionary<string, object>
                    {
                        { "operator", op }
                    }, keyE, ApiError.UNKNOWN);
            }
        }
    }
    /// <summary>
    /// Shape of one entry in a request's join list: key is the local column, from the logic class
    /// of the other table, column that table's key column, and fields the columns of that table
    /// stored on the JoinClause; convertDeserializedData lowercases each one.
    /// </summary>
    public class JoinJSON
    {
        private List<String> _fields;
        public List<string> fields
        {
            get { return _fields; }
            set { _fields = value; }
        }
        private String _key;
        public string key
        {
            get { return _key; }
            set { _key = value; }
        }
        private String _from;
        public string from
        {
            get { return _from; }
            set { _from = value; }
        }
        private String _column;
        public string column
        {
            get { return _column; }
            set { _column = value; }
        }

    }
}

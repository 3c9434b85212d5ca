using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Data.SqlClient;
using System.Data;
using Newtonsoft.Json;
using Microsoft.ApplicationBlocks.ExceptionManagement;
using Microsoft.VisualBasic.FileIO;
using Newtonsoft.Json.Linq;
using LorraTia.Results.Framework.Syntax;

/*  QUERY CLASSES
 * 
 * SEE Query.cs FOR EXAMPLE USAGE
 * 
 * A good SQL query requires a good QueryParams structure. The query engine uses a QueryParams object to construct a valid query.
 * Below is a description of all of the objects used in a QueryParams structure and how to use them - if you need further information see Query.cs for an example
 */

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// QueryParams contains information on how to properly set up an SQL query.
    /// An example of a properly set up QueryParams structure can be found in the constructors for the query objects in Query.cs
    /// QueryParams structures require both the target table and at least the verb (aka Create, Read, Update, or Delete)property
    /// to do anything else (i.e, column specification, query condition statements, etc) properly, because these properties much have the correct information.
    /// Depending on the verb, you must perform the correct following steps:
    ///     Create:     (DONE)
    ///     Read:       Set the value of columns to the columns you want to read, or leave it as null to return all of the table's columns.
    ///                 You could also add columns from another table using the join clause
    ///     Update:     Set the column value pairs that represent the values you want to update.
    ///     Delete:     No extra information is needed for a delete query to complete properly. 
    ///     
    /// For all requests, there are two variables used to control how many rows are returned (usually used for pagination):
    /// offset and amount. Please note both must be set for pagination to work; you cannot request all rows after a certain offset.
    /// 
    /// When a proper object is created it will automatically be translated into a SQL string and ran.
    /// Then the output will be in one of the following forms depending on the verb to interpret the data properly:
    ///     Create: The primary key of the created row.
    ///     Read:   A table of the requested or selected data. This will be sort of wonky if you request columns from a table. Please keep in mind the type of each column.
    ///     Update:     The number of rows affected (1 if pk is set properly, may be more if pk is in some other way)
    ///     Delete:     The number of rows affected (Generally the same as the number of rows targeted)
    ///             
    ///             
    /// ///
    /// All of the other classes aside from JoinParams are extra components of QueryParams:
    /// Orderby:        Contains a column name and a value from QBComparisonEnum that says wether to order by the asc or desc first on that column.
    /// WhereClause:    Defines a where clause in the query. Where clauses can be nested in a WhereBlock to simulate parenthetical sorting of conditionals,
    ///                 and then compared using the bitwise comparison operators AND and OR. See Query.cs for an example.
    /// JoinParams:     Defines a join table to read columns from. For more information consult QBMLManual.docx, or click http://www.techonthenet.com/sql/join.php
    /// 
    /// </summary>

    public class QueryParams
    {
        /// <summary>
        /// The user that triggered the query. Is null for no user.
        /// </summary>
        public UserModel user;


        /// <summary>
        /// Eqivalent to SQL verb
        /// </summary>
        public QueryCommand verb;

        /// <summary>
        /// Name of table being targeted by query
        /// </summary>
        public SqlTable table;

        /// <summary>
        /// Columns to be operated on by query.
        /// For read queries, columns is an initial arraylist of the columns to be read.
        /// For update queries, columns is an arraylist of columns to be set to the corresponding value in values
        /// </summary>
        public List<SqlColumn> columns;

        /// <summary>
        /// List of tables to perform a SQL Join on.
        /// </summary>
        public List<JoinClause> joins;

        /// <summary>
        /// Collection of WhereClauses to be performed by the query. Clauses are compared in the same order as the List (first to last)
        /// </summary>
        public WhereBlock where;

        /// <summary>
        /// List of columns to sort query results by (Changing the order will change the query results.)
        /// </summary>
        public List<OrderClause> sort;

        /// <summary>
        /// How many rows to skip before returning results (for pagination)
        /// Note: The "Next" button functionality of pagination follows this rule:
        /// float pages = <number of results>/<amount>
        /// offset = page * amount
        /// </summary>
        public int? offset;

        /// <summary>
        /// How many results to return
        /// </summary>
        public int? amount;


        /// <summary>
        /// Dictionary of values to be used by the query.
        /// Create queries require a dictionary that defines all of the columns that will have values inserted into the database.
        /// Update queries require a dictionary that defines the column value pairs that will be used to determine where to make the update
        /// Read queries use the where clauses in the where clause to build an arraylist to insert into the template.
        /// </summary>
        public Dictionary<SqlColumn, object> values;


        /// <summary>
        /// The primary key value the query targets. Its use is decided by the query engine.
        /// </summary>
        public object key;

        /// <summary>
        /// What to display to user on error
        /// </summary>
        public string userMessage = "";

        /// <summary>
        /// User ID for user deemed by program to be triggering this query
        /// </summary>
        public int userCode;

        /// <summary>
        /// Used for testing only. Will not run the query, just return the string so you don't make erroneous db writes while testing.
        /// </summary>
        public bool SQLStringOnly = false;

        /// <summary>
        /// Determines whether the query originated from the client or not (from the API endpoint)
        /// Affects duplicate column checking etc
        /// </summary>
        public bool fromClient = true;

    }

    /// <summary>
    /// Common base of where clauses and where blocks
    /// </summary>
    public abstract class Where
    {
        /// <summary>
        /// Whether this is a single clause (true) or a block of clauses (false)
        /// </summary>
        public abstract bool isClause();

        /// <summary>
        /// Whether this is a clause with custom SQL
        /// </summary>
        public virtual bool isCustomClause()
        {
            // Only CustomWhereClause returns true.
            return false;
        }
    }

    /// <summary>
    /// A parenthesized group of clauses or blocks connected by AND or OR
    /// </summary>
    public class WhereBlock : Where
    {
        /// <summary>
        /// Connector used between the subclauses
        /// </summary>
        public ClauseBooleanArgument logic;

        /// <summary>
        /// The clauses or blocks contained in this block
        /// </summary>
        public List<Where> subClauses;

        public WhereBlock()
        {
            subClauses = new List<Where>();
        }

        public WhereBlock(Where where)
            : this(ClauseBooleanArgument.AND, where)
        {
        }

        /// <summary>
        /// The clauses are stored in the given order, and that order is the order they are rendered
        /// in the SQL.
        /// </summary>
        public WhereBlock(ClauseBooleanArgument logic, params Where[] clauses)
        {
            this.logic = logic;
            subClauses = new List<Where>();
            foreach (var clause in clauses)
            {
                subClauses.Add(clause);
            }
        }

        public override bool isClause()
        {
            return false;
        }

        /// <summary>
        /// A null left side starts a new block whose logic is AND. Chaining a &amp; b &amp; c nests
        /// each earlier pair as a child block rather than flattening them.
        /// </summary>
        public static WhereBlock operator &(WhereBlock left, Where right)
        {
            if (left == null)
                return new WhereBlock(right);
            return new WhereBlock(ClauseBooleanArgument.AND, left, right);
        }

        /// <summary>
        /// A null left side still produces an AND block, but with one child the connector never
        /// shows.
        /// </summary>
        public static WhereBlock operator |(WhereBlock left, Where right)
        {
            if (left == null)
                return new WhereBlock(right);
            return new WhereBlock(ClauseBooleanArgument.OR, left, right);
        }
    }

    /// <summary>
    /// A single comparison of a column against a value or list of values
    /// </summary>
    public class WhereClause : Where
    {
        public SqlColumn column;
        public WhereType comparison;
        public object value;
        public object[] valueList;

        /// <summary>
        /// Used to disambiguate columns in joined tables (where applicable).  Only used if specified
        /// </summary>
        public JoinClause join;

        public WhereClause()
        {
        }

        public WhereClause(SqlColumn column, WhereType comparison, object value, JoinClause join = null)
        {
            this.column = column;
            this.comparison = comparison;
            this.value = value;
            this.join = join;
        }

        /// <summary>
        /// Used for IN, NIN and BETWEEN, which read valueList instead of value.
        /// </summary>
        public WhereClause(SqlColumn column, WhereType comparison, object[] values, JoinClause join = null)
        {
            this.column = column;
            this.comparison = comparison;
            this.join = join;
            valueList = values;
        }

        public override bool isClause()
        {
            return true;
        }

        /// <summary>
        /// A null right side is kept as a child, and the where generator would then fail on it.
        /// </summary>
        public static WhereBlock operator &(WhereClause left, WhereClause right)
        {
            if (left == null)
                return new WhereBlock(right);
            return new WhereBlock(ClauseBooleanArgument.AND, left, right);
        }

        public static WhereBlock operator |(WhereClause left, WhereClause right)
        {
            if (left == null)
                return new WhereBlock(right);
            return new WhereBlock(ClauseBooleanArgument.OR, left, right);
        }
    }

    /// <summary>
    /// A where clause with its own SQL, numbering its parameters from @P0
    /// </summary>
    public class CustomWhereClause : WhereClause
    {
        /// <summary>
        /// Stored lower-cased by the JSON constructor.
        /// </summary>
        public string name;
        public JObject json;
        public List<object> parameters;
        /// <summary>
        /// Stays empty when built from JSON until the caller assigns SQL from getComparisonSQL.
        /// </summary>
        public string SQL = "";

        public CustomWhereClause(string name, JObject json)
        {
            this.name = name.ToLower();
            this.json = json;
            parameters = new List<object>();
        }

        public CustomWhereClause(string SQL, List<object> parameters = null)
        {
            this.SQL = SQL;
            if (parameters == null)
                this.parameters = new List<object>();
            else
                this.parameters = parameters;
        }

        public override bool isCustomClause()
        {
            return true;
        }

        /// <summary>
        /// Builds the SQL for every operator in json, each placed between prefix and suffix and joined with AND
        /// </summary>
        public string getComparisonSQL(string prefix, string suffix = "")
        {
            List<string> comparisons = new List<string>();
            // Each JSON property name is an operator token such as the ones JsonQuery.toOperator
            // understands. All resulting comparisons are ANDed together.
            foreach (var pair in json)
            {
                WhereType comparison = JsonQuery.toOperator(pair.Key);
                if (comparison == WhereType.IN || comparison == WhereType.NIN || comparison == WhereType.BETWEEN)
                {
                    // The array comes back through a JSON round trip, so its numbers arrive as
                    // long or double rather than int or float.
                    object[] values = JsonConvert.DeserializeObject<List<object>>(pair.Value.ToString()).ToArray();
                    comparisons.Add(getComparisonSQL(comparison, values));
                }
                else
                {
                    object value;
                    // JSON floats are read as double, so a value like 0.1 keeps its precision.
                    if (pair.Value.Type == JTokenType.Float)
                        value = double.Parse(pair.Value.ToString());
                    else if (pair.Value.Type == JTokenType.Integer)
                        value = int.Parse(pair.Value.ToString());
                    else
                        value = pair.Value.ToString();
                    comparisons.Add(getComparisonSQL(comparison, value));
                }
            }
            // Every comparison is wrapped in the same prefix and suffix. For example, prefix
            // "amount" with {"gt":5,"lt":9} gives "amount > @P0  AND amount < @P1 ".
            return string.Join(" AND ", comparisons.Select(x => string.Format("{0} {1} {2}", prefix, x, suffix)));
        }

        public string getComparisonSQL(WhereType comparison, object[] valueList)
        {
            if (comparison == WhereType.BETWEEN)
            {
                // Parameter numbers continue from the values already collected, so several calls
                // on one clause never collide.
                int index = parameters.Count;
                parameters.Add(valueList[0]);
                parameters.Add(valueList[1]);
                return string.Format("BETWEEN @P{0} AND @P{1}", index, index + 1);
            }
            if (comparison == WhereType.IN || comparison == WhereType.NIN)
            {
                const string sqlBaseString = "{0} ({1})";
                List<string> parameterNames = new List<string>();
                foreach (var val in valueList)
                {
                    string paramName = "@P" + parameters.Count;
                    parameterNames.Add(paramName);
                    parameters.Add(val);
                }
                string comparisonString = ParameterizedGeneratedWhereClause.ComparisonToString(comparison);
                return string.Format(sqlBaseString, comparisonString, parameterNames.Count > 0 ? string.Join(", ", parameterNames) : "SELECT NULL WHERE 1 = 0");
            }
            // Any other operator given a list yields an empty string, which
            // getComparisonSQL(prefix) still joins in with AND.
            return "";
        }

        public string getComparisonSQL(WhereType comparison, object value)
        {
            string sqlBaseString = "{0} @P" + parameters.Count;
            parameters.Add(value);
            string comparisonString = ParameterizedGeneratedWhereClause.ComparisonToString(comparison);
            return string.Format(sqlBaseString, comparisonString);
        }
    }

    /// <summary>
    /// Joins rows from one table to another. For rows from on table that correspond to more than one row in another table, the corresponding other rows are padded with nulls.
    /// (AKA you don't have to know about a ton about joins to use this.)
    /// Defines parameters for joining a foreign table to export columns from
    /// </summary>
    public class JoinClause
    {
        /// <summary>
        /// Local table, should be the QueryParams.Table
        /// </summary>
        public SqlTable localTable;

        /// <summary>
        /// Foreign table, or table to be joined onto the target table
        /// </summary>
        public SqlTable foreignTable;

        /// <summary>
        /// Column in the local table to try to match columns with
        /// </summary>
        public SqlColumn localKey;

        /// <summary>
        /// Column in the foreign table to try to match columns with
        /// </summary>
        public SqlColumn foreignKey;

        /// <summary>
        /// Columns in the foreign table to return on query
        /// </summary>
        public List<SqlColumn> sqlColumns;

        /// <summary>
        /// ID of the JoinClause, used to disambiguate joins on the same object.  Must be unique within a QueryParams
        /// </summary>
        public int id;

        /// <summary>
        /// Returns the SQL to append to the select clause (if sqlColumns is null, returns "")
        /// </summary>
        /// <returns></returns>
        public string SelectString()
        {
            if(sqlColumns == null || sqlColumns.Count == 0) { return ""; }
            // Output columns are aliased as localKey__column to avoid name clashes. For example,
            // join 2 on customerid selecting name gives "F2.name AS customerid__name".
            return "," + string.Join(",", sqlColumns.Select(x => string.Format("F{0}.{1} AS {2}__{3}", id, x.name, localKey.name, x.name)));
        }

        /// <summary>
        /// Returns the SQL string for this join clause
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // Always a LEFT JOIN, so rows from the main table are kept even when nothing matches.
            // The main table must carry the alias L.
            return $"LEFT JOIN {foreignTable.name} AS F{id} ON L.{localKey.name} = F{id}.{foreignKey.name}";
        }

        /// <summary>
        /// Implements IEquatable interface to see if two clauses are equal
        /// </summary>
        /// <param name="other"></param>
        /// <returns></returns>
        public bool Equals(JoinClause other)
        {
            // Compares by reference. Schema.init yields one SqlTable per name, so table checks
            // work, but key columns built separately never match.
            return ((localTable == other.localTable) && (foreignTable == other.foreignTable) 
                && (localKey == other.localKey) && (foreignKey == other.foreignKey));
        }
    }


    /// <summary>
    /// Simple object containing the data to perform an SQL Sort clause
    /// </summary>
    public class OrderClause
    {
        /// <summary>
        /// str of column to sort by
        /// </summary>
        public SqlColumn column;

        /// <summary>
        /// Rows are sort ascending 0-N (true) or descending N-0 if false
        /// </summary>
        public bool isAscending;

        /// <summary>
        /// Used to disambiguate columns in joined tables (where applicable).  Only used if specified
        /// </summary>
        public JoinClause join;

        /// <summary>
        /// Converts the data in the structure to a properly SQL compliant string
        /// </summary>
        /// <returns></returns>
        public string orderString
        {
            get
            {
                return isAscending ? "ASC" : "DESC";
            }
        }

        public override string ToString()
        {
            // This formats the column object, which prints its type name (or varchar(n)) rather
            // than its name. ToString(bool) gives the column name.
            return string.Format("{0} {1}", column, orderString);
        }

        /// <summary>
        /// A join alias takes precedence over the L prefix, which matches the prefixing used in the
        /// where generator.
        /// </summary>
        public string ToString(bool usingJoin)
        {
            if (join != null)
            {
                return string.Format("F{0}.{1} {2}", join.id, column.name, orderString);
            }
            else if (usingJoin)
            {
                return string.Format("L.{0} {1}", column.name, orderString);
            }
            else
            {
                return string.Format("{0} {1}", column.name, orderString);
            }
        }

    }
}

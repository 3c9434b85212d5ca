using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Data.SqlClient;
using Newtonsoft.Json;
using Microsoft.ApplicationBlocks.ExceptionManagement;
using Microsoft.VisualBasic.FileIO;
using Newtonsoft.Json.Linq;
using LorraTia.Results.Framework.Syntax;

namespace LorraTia.Results.Framework
{
    public class ParameterizedGeneratedWhereClause
    {
        private string _whereString;
        private int _parameterIndex;

        private Dictionary<string, object> _parameters = new Dictionary<string, object>();
        
        /// <summary>
        /// Whether or not this block contains just a single clause.  Used to determine if outer parentheses should be added.  Does not take into account nested blocks.</summary>
        private bool _isSingularClause = true;

        #region Constructors and Casting

        /// <summary>
        /// Creates a new generator for a block of clauses, merging the clauses and parameters of every subclause
        /// </summary>
        /// <param name="block"></param>
        /// <param name="parameterIndex">The index to begin numbering parameters from (ie if index = 5, begin at @W5)</param>
        /// <param name="usingJoins">Whether or not joins are being used in the query that this clause will be placed into </param>
        /// <param name="tablePrefix"></param>
        public ParameterizedGeneratedWhereClause(WhereBlock block, int parameterIndex = 0, bool usingJoins = false, string tablePrefix = null)
        {
            /*   !NULL "subclauses", this means that the block contains additional clauses or blocks within
                it, allowing developers to __explicitly__ set the order of operations in the where clause */

            _parameterIndex = parameterIndex;

            // Holds only the non-empty rendered subclauses, so empty blocks leave no stray
            // connector behind.
            List<string> clauses = new List<string>();
            int singularCount = 0;

            // An empty block renders as an empty string and adds no parameters.
            if (block.subClauses.Count > 0)
            {
                //Iterate through, calling this constructor recursively and merging
                foreach (var clause in block.subClauses)
                {
                    ParameterizedGeneratedWhereClause generator;

                    // Dispatch uses isClause() and an explicit cast, because the constructors are
                    // chosen at compile time.
                    if (clause.isClause())
                        generator = new ParameterizedGeneratedWhereClause((WhereClause)clause, _parameterIndex, usingJoins, tablePrefix);
                    else
                        generator = new ParameterizedGeneratedWhereClause((WhereBlock)clause, _parameterIndex, usingJoins, tablePrefix);

                    // Dictionary.Add throws if a child reuses a parameter name. Numbering from the
                    // running _parameterIndex prevents that.
                    foreach (var parameter in generator.getParameters())
                        _parameters.Add(parameter.Key, parameter.Value);
                    // Each child starts numbering where the previous one ended. For example, a
                    // child with the IN list (a,b) starting at 5 uses @W5 and @W6, and the next
                    // child starts at 7.
                    _parameterIndex += generator.getParameterCount();

                    // Parentheses are added only when two or more non-empty parts are joined. A
                    // child block wraps itself, which keeps the order of operations of nested
                    // blocks.
                    if (!generator.ToString().Equals(""))
                    {
                        singularCount++;
                        if (singularCount > 1)
                            _isSingularClause = false;

                        clauses.Add(generator.ToString());
                    }
                }

                // Any logic value other than AND is joined with OR.
                _whereString = String.Join(block.logic == ClauseBooleanArgument.AND ? " AND " : " OR ", clauses);
            }
            else
            {
                _whereString = "";
            }
        }

        /// <summary>
        /// Creates a new generator for a single clause with the specified logic operator connecting it
        /// to the rest of the where clause
        /// 
        /// Note: The default connector for the first clause in a query should be ClauseBooleanArgument.AND
        /// </summary>
        /// <param name="clause"></param>
        /// <param name="parameterIndex">The index to begin numbering parameters from (ie if index = 5, begin at @W5)</param>
        /// <param name="usingJoins">Whether or not joins are being used in the query that this clause will be placed into</param>
        /// <param name="tablePrefix">The optional prefix to be appended to column names.  Prefixing of column names is mutually 
        /// exclusive with the used of joins (ie tablePrefix is ignored if usingJoins[true] is specified)</param>
        public ParameterizedGeneratedWhereClause(WhereClause clause, int parameterIndex = 0, bool usingJoins = false, string tablePrefix = null)
        {
            _parameterIndex = parameterIndex;

            if (clause.isCustomClause())
            {
                var cClause = (CustomWhereClause)clause;
                var whereString = cClause.SQL;
                // The loop counts down so that @P1 is replaced before @P10 could be partly
                // matched. Going upward, "@P1" would also rewrite the first part of "@P10".
                for (var i = cClause.parameters.Count - 1; i >= 0; i--)
                {
                    // Custom SQL uses @P0..@Pn-1, which are renumbered into this query's @W range.
                    whereString = whereString.Replace("@P" + i, "@W" + (_parameterIndex + i));
                    _parameters.Add("@W" + (_parameterIndex + i), cClause.parameters[i]);
                }
                _whereString = whereString;
            }
            else if (clause.comparison == WhereType.BETWEEN)
            {
                const string sqlBaseString = "{0} {1} {2} AND {3}";
                string columnName = clause.column.name;
                // BETWEEN reads the first two entries of valueList and ignores value. Fewer than
                // two entries throws.
                object value = clause.valueList[0];
                object value2 = clause.valueList[1];
                string paramName = "@W" + _parameterIndex;
                string paramName2 = "@W" + (_parameterIndex + 1);

                _parameters.Add(paramName, value);
                _parameters.Add(paramName2, value2);
                string comparison = ComparisonToString(clause.comparison);

                _whereString = string.Format(sqlBaseString, columnName, comparison, paramName, paramName2);
            }
            else if (clause.comparison == WhereType.IN || clause.comparison == WhereType.NIN)
            {
                const string sqlBaseString = "{0} {1} ({2})";
                string columnName = clause.column.name;
                List<string> parameters = new List<string>();
                // Each list item gets its own parameter. An empty valueList uses an empty subquery,
                // so IN matches no rows and NOT IN matches every row.
                foreach (var val in clause.valueList)
                {
                    string paramName = "@W" + _parameterIndex;
                    parameters.Add(paramName);
                    _parameterIndex++;
                    _parameters.Add(paramName, val);
                }

                string comparison = ComparisonToString(clause.comparison);

                string valueString = parameters.Count > 0 ? string.Join(", ", parameters) : "SELECT NULL WHERE 1 = 0";
                _whereString = string.Format(sqlBaseString, columnName, comparison, valueString);
            }
            else
            {
                const string sqlBaseString = "{0} {1} {2}";
                string columnName = clause.column.name;
                string comparison, paramName;
                object value = clause.value;
                // A null compared with EQUALS or NOTEQUALS is rewritten as IS NULL or IS NOT NULL,
                // because "= NULL" never matches in SQL. A null used with any other operator is
                // still passed as a parameter.
                if (value != null ||
                    ((clause.comparison != WhereType.EQUALS) &&
                    (clause.comparison != WhereType.NOTEQUALS)))
                {
                    paramName = "@W" + _parameterIndex;
                    _parameters.Add(paramName, value);
                    comparison = ComparisonToString(clause.comparison);
                }
                else
                {
                    paramName = "NULL";
                    comparison = clause.comparison == WhereType.EQUALS ? "IS" : "IS NOT";
                }

                _whereString = string.Format(sqlBaseString, columnName, comparison, paramName);
            }

            // The table prefix is applied only when joins are not in use. A clause's own join then
            // replaces the prefix with the joined table's name.
            if ((!String.IsNullOrEmpty(tablePrefix)) && (!usingJoins))
            {
                // A leading parenthesis means the text starts with custom SQL or a group, so no
                // prefix is put in front. An empty custom string throws IndexOutOfRangeException
                // here.
                if (_whereString[0] != '(')
                {
                    if (clause.join != null)
                    {
                        tablePrefix = clause.join.foreignTable.name;
                    }
                    _whereString = tablePrefix + "." + _whereString;
                }
            }
            else if (clause.join != null)
            {
                // With a join, columns are qualified by the alias F{id}, matching the alias given
                // in JoinClause.ToString.
                _whereString = string.Format("F{0}.{1}", clause.join.id, _whereString);
            }
            else if (usingJoins && _whereString[0] != '(')
            {
                // "L" is the alias given to the main table when joins are used.
                _whereString = "L." + _whereString;
            }
        }
        #endregion

        /// <summary>
        /// Retrieves the parameters defined in this clause
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, object> getParameters()
        {
            // Returns the live dictionary, so changes made by the caller affect this generator.
            return _parameters;
        }

        /// <summary>
        /// Retrieves the count of parameters used in this clause. Equal to getParameters().Count;
        /// </summary>
        /// <returns></returns>
        public int getParameterCount()
        {
            return _parameters.Count;
        }

        /// <summary>
        /// Creates a strign of the current clause.
        /// </summary>
        /// <returns>the where clause constructed</returns>
        public override string ToString()
        {
            // A single clause is never parenthesized. A multi-part block is, so it nests safely
            // inside an outer AND or OR.
            if (!_whereString.Equals(""))
            {
                return (_isSingularClause ? _whereString : "(" + _whereString + ")");
            }

            return _whereString;
        }

        /// <summary>
        /// Turns a WhereType into its SQL equivalent.
        /// </summary>
        /// <param name="type"></param>
        /// <returns></returns>
        /// <exception cref="ArgumentException">type is not a valid WhereType</exception>
        public static String ComparisonToString(WhereType type)
        {
            switch (type)
            {
                case WhereType.EQUALS:
                    return "=";
                case WhereType.NOTEQUALS:
                    return "!=";
                case WhereType.LESS:
                    return "<";
                case WhereType.GREATER:
                    return ">";
                case WhereType.LESSEQUAL:
                    return "<=";
                case WhereType.GREATEREQUAL:
                    return ">=";
                case WhereType.LIKE:
                    return "LIKE";
                case WhereType.NLIKE:
                    return "NOT LIKE";
                case WhereType.IN:
                    return "IN";
                case WhereType.NIN:
                    return "NOT IN";
                case WhereType.BETWEEN:
                    return "BETWEEN";
                default:
                    throw new ArgumentException(String.Format(
                        "Invalid value ({0}) specified", type.ToString()), "type");
            }
        }
    }
}

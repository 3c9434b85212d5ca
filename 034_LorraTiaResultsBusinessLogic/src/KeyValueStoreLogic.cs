/*
 * Stores one string value per user and key in the keyvaluestore table through the get and set key
 * methods. Both filter with username equal to the caller's userName ANDed with store_key equal to
 * the key, so a request only matches its own user's rows. getStore returns the matching
 * store_value records. setStore reads with that filter, then builds an UPDATE or a CREATE and runs
 * it through DatabaseHelper.Command. The key arrives as object and is cast with as string, so a
 * non-string key reaches the filter as null.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [CustomEndpoint("keyvaluestore")]
    [Revision("1.0.0.0")]
    public class KeyValueStoreLogic : ResultsBaseBusinessLogic
    {
        [CustomKeyMethod("get")]
        public object getStore(object key, NameValueCollection args, UserModel user)
        {
            // If the UserModel is not a ResultsUser, this cast throws InvalidCastException before
            // any query runs.
            ResultsUser us = (ResultsUser)user;

            SqlTable table = Schema.get("keyvaluestore");
            QueryParams query = new QueryParams
            {
                table = table,
                verb = QueryCommand.READ,
                columns = new List<SqlColumn> { table["store_value"] },
                where = new WhereBlock(ClauseBooleanArgument.AND, new WhereClause(table["username"], WhereType.EQUALS, us.userName), new WhereClause(table["store_key"], WhereType.EQUALS, key as string))
            };

            List<Dictionary<String, Object>> data = DatabaseHelper.Read(query);
            // success is true whenever Read returns, so a key with no stored row is not an error;
            // recordCount is simply data.Count.
            return new ReadResponse { success = true, records = data, recordCount = data.Count };
        }

        [CustomKeyMethod("set")]
        public object setStore(object key, NameValueCollection args, UserModel user)
        {
            ResultsUser us = (ResultsUser)user;

            SqlTable table = Schema.get("keyvaluestore");

            // All argument keys are lower-case to promote case-insensitivity
            var query_args = new Dictionary<String, String>();
            foreach (var item in args)
            {
                // Enumerating a NameValueCollection yields its keys, and its indexer joins
                // repeated values with commas, so values a and b under one key arrive as a,b. If
                // args held two keys differing only in case, Add would throw on the second.
                query_args.Add(item.ToString().ToLower(), args[item.ToString()]);
            }

            // Value argument required
            if (!query_args.ContainsKey("value"))
                throw new UnexpectedException("Request made against /keyvaluestore/get without \"value\" parameter.");

            // Check if entity exists
            QueryParams query = new QueryParams
            {
                table = table,
                verb = QueryCommand.READ,
                columns = new List<SqlColumn> { table["store_value"] },
                where = new WhereBlock(ClauseBooleanArgument.AND, new WhereClause(table["username"], WhereType.EQUALS, us.userName), new WhereClause(table["store_key"], WhereType.EQUALS, key as string))
            };

            // An update happens when one or more rows exist; only when none exists does it
            // go to insert.
            if (DatabaseHelper.Read(query).Count > 0)
            {
                // Only store_value changes, under the same filter the read used, so every row
                // holding this user and key gets the new value.
                query = new QueryParams
                {
                    table = table,
                    verb = QueryCommand.UPDATE,
                    where = new WhereBlock(ClauseBooleanArgument.AND, new WhereClause(table["username"], WhereType.EQUALS, us.userName), new WhereClause(table["store_key"], WhereType.EQUALS, key as string)),
                    values = new Dictionary<SqlColumn, object> { { table["store_value"], query_args["value"] } }
                };
            }
            else
            {
                // username comes from the ResultsUser rather than from args, and store_key from
                // the method's key argument.
                query = new QueryParams
                {
                    table = table,
                    verb = QueryCommand.CREATE,
                    values = new Dictionary<SqlColumn, object> { { table["store_value"], query_args["value"] }, { table["username"], us.userName }, { table["store_key"], key as string } }
                };
            }

            DatabaseHelper.Command(query);

            return new UpdateResponse { success = true, rowsModified = 1 };
        }
    }
}

/*
 * Base class for an entity whose fields mirror one table row. The QueryParams constructor keeps
 * the request and, when it has a key, builds a keyed read query. The dictionary constructor fills
 * fields straight from name-value pairs. readFromDatabase or readFromRequest load values,
 * converting each to its field's type by type name. merge overlays another instance, and persist
 * copies fields into the request's value map for DatabaseHelper.Command. RequestProcessor calls
 * the subclass's computeAdd or computeEdit, then validate, between loading and persisting.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;

namespace LorraTia.Results.Framework
{
    public abstract class RelationalMapping
    {
        /// <summary>
        /// Copied from the request by readFromDatabase and readFromRequest; null when the request
        /// is null.
        /// </summary>
        public UserModel user;
        /// <summary>
        /// Set only by the QueryParams constructor, yet the read and persist methods dereference
        /// it, so an instance built from a dictionary needs it assigned first.
        /// </summary>
        public QueryParams request;
        /// <summary>
        /// Name-to-accessor map, built once per constructor call and used to find the field for
        /// every column or key name.
        /// </summary>
        public Dictionary<string, DynamicAccessor> fields;
        MappingMeta.DeserializeDelegate sqlDeserialize;
        public string sqlReadQuery;

        public RelationalMapping(QueryParams q)
        {
            fields = this.getFields();
            if (q.key != null)
            {
                // Example: with a primary key named id, " WHERE id = @key" is appended to the read
                // query from MappingMeta, selecting one row by key.
                sqlReadQuery = MappingMeta.getReadQuery(this) + " WHERE " + q.table.primaryKey.name + " = @key";
            }
            sqlDeserialize = MappingMeta.getDeserializer(this);
            request = q;

        }

        /// <summary>
        /// Entries whose lowercased name has no field are skipped, so only field-map keys stored in
        /// lowercase can match.
        /// </summary>
        public RelationalMapping(Dictionary<string, object> data)
        {
            fields = this.getFields();
            foreach (var item in data)
            {
                var field = item.Key.ToLower();
                if (fields.ContainsKey(field))
                {
                    object o = item.Value;
                    DynamicAccessor a = fields[field];
                    IConvertible val = o as IConvertible;
                    string type;
                    // For generic field types such as int?, the first type argument decides the
                    // conversion, so a nullable int converts as Int32.
                    if (a.FieldType.IsGenericType)
                    {
                        type = a.FieldType.GenericTypeArguments[0].ToString();
                    }
                    else
                    {
                        type = a.FieldType.ToString();
                    }
                    // A null value clears the field, unlike the database and request readers,
                    // which skip nulls; values that aren't IConvertible are stored unconverted.
                    if (o == null)
                    {
                        a.Set(this, null);
                        continue;
                    }
                    if (val == null)
                    {
                        a.Set(this, o);
                        continue;
                    }
                    // The second dot-separated part of the full type name picks the conversion,
                    // e.g. "System.Int32" gives "Int32". With a null format provider, strings
                    // parse in the current culture. An out-of-range value, such as a large Int64
                    // going into an Int32 field, throws OverflowException. Every other type name,
                    // String included, gets the value's string form.
                    switch (type.Split('.')[1])
                    {
                        case "Int32":
                            a.Set(this, val.ToInt32(null));
                            break;
                        case "Int64":
                            a.Set(this, val.ToInt64(null));
                            break;
                        case "Single":
                            a.Set(this, val.ToSingle(null));
                            break;
                        case "Double":
                            a.Set(this, val.ToDouble(null));
                            break;
                        case "DateTime":
                            a.Set(this, val.ToDateTime(null));
                            break;
                        case "Boolean":
                            a.Set(this, val.ToBoolean(null));
                            break;
                        default:
                            a.Set(this, val.ToString());
                            break;
                    }
                }
            }
        }

        public abstract void computeAdd();

        /// <summary>
        /// Runs on the edit path after the request is merged into the stored record.
        /// </summary>
        public abstract void computeEdit();

        /// <summary>
        /// Runs after computeAdd or computeEdit and before persist, so it sees computed values; an
        /// exception here stops the write.
        /// </summary>
        public abstract void validate();

        /// <summary>
        /// ProcessAdd calls this after persisting and, for non-VARCHAR keys, after the returned key
        /// has been written into the primary-key field.
        /// </summary>
        public virtual void computeAfterAdd()
        {
            //OVERRIDE if you need to compute entity state after it has been inserted.
            //For example, this is useful if you neeed to pull off the primary key of the insertion to compute your next step.
        }

        /// <summary>
        /// A field is copied from other when its value is non-null, or when the request carries
        /// that column at all; that second case is what lets a client clear a field. Example:
        /// other.name null with name in req.values sets name to null, while other.age null with age
        /// absent keeps this.age.
        /// </summary>
        public virtual void merge(RelationalMapping other, QueryParams req = null)
        {
            var fields = this.getFields();
            foreach (var item in fields)
            {
                object latest = item.Value.Get(other);

                if (latest != null || (req != null && req.values.ContainsKey(req.table.columns[item.Key])))
                {
                    item.Value.Set(this, latest);
                }
            }
        }

        /// <summary>
        /// Narrows driver number types: decimal becomes double and Int64 becomes Int32, so a
        /// returned key of 42L is stored as 42. An Int64 beyond Int32 range throws, and an unknown
        /// fieldName throws KeyNotFoundException.
        /// </summary>
        public virtual void setField(string fieldName, object val)
        {
            if (val is decimal)
            {
                this.fields[fieldName].Set(this, (val as IConvertible).ToDouble(null));
            }
            else if (val is Int64)
            {
                this.fields[fieldName].Set(this, (val as IConvertible).ToInt32(null));
            }
            else
            {
                this.fields[fieldName].Set(this, val);
            }
        }

        #region Deserialization Methods

        /// <summary>
        /// Reads with a fresh READ request that copies the table, user, key and where filter, then
        /// converts each column into the field of the same name.
        /// </summary>
        public void reflectiveDeserialize()
        {
            List<Dictionary<string, object>> serializedobject = DatabaseHelper.Read(new QueryParams() { table = request.table, user = request.user, verb = QueryCommand.READ, key = request.key, where = request.where }, true);
            // Zero rows and several rows both raise RECORD_NOT_FOUND, so the key or filter must
            // select exactly one record.
            if (serializedobject.Count != 1)
            {
                throw new ApiException("The record was not found in the database.", string.Format("Could not find the requested record in the database: `{0}` in `{1}`", request.key, request.table.name), ApiError.RECORD_NOT_FOUND);
            }
            foreach (var item in serializedobject[0])
            {
                string property = item.Key;
                if (fields.ContainsKey(property))
                {
                    object o = item.Value;
                    // Null columns are skipped, keeping the field's current value.
                    if (o != null)
                    {
                        try
                        {
                            DynamicAccessor a = fields[property];
                            IConvertible val = o as IConvertible;
                            String type;
                            if (a.FieldType.IsGenericType)
                            {
                                type = a.FieldType.GenericTypeArguments[0].ToString();
                            }
                            else
                            {
                                type = a.FieldType.ToString();
                            }
                            switch (type.Split('.')[1])
                            {
                                case "Int32":
                                    a.Set(this, val.ToInt32(null));
                                    break;
                                case "Int64":
                                    a.Set(this, val.ToInt64(null));
                                    break;
                                case "Single":
                                    a.Set(this, val.ToSingle(null));
                                    break;
                                case "Double":
                                    a.Set(this, val.ToDouble(null));
                                    break;
                                case "DateTime":
                                    a.Set(this, val.ToDateTime(null));
                                    break;
                                case "Boolean":
                                    a.Set(this, val.ToBoolean(null));
                                    break;
                                default:
                                    a.Set(this, val.ToString());
                                    break;
                            }
                        }
                        catch (Exception ex)
                        {
                            ex.GetHashCode();
                            throw;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Single-query read through the stored deserializer delegate; needs sqlReadQuery, so the
        /// instance must have been built from a keyed request.
        /// </summary>
        public void dynamicDeserialize()
        {
            using (SqlConnection sqlcon = DatabaseHelper.getConnection())
            using (SqlCommand readall = new SqlCommand(DatabaseHelper.ToMariaDb(sqlReadQuery), sqlcon))
            {
                readall.Parameters.AddWithValue("@key", request.key);
                using (var i = readall.ExecuteReader())
                {
                    // Only the first row is used; with no rows the fields stay as they are and,
                    // unlike reflectiveDeserialize, nothing is thrown.
                    if (i.HasRows)
                    {
                        i.Read();
                        sqlDeserialize(this, i);
                    }
                }
            }
        }

        public virtual void readFromDatabase()
        {
            sqlDeserialize = null;
            // The user comes from the request before loading.
            user = request?.user;


            if (sqlDeserialize == null)
            {
                reflectiveDeserialize();
            }
            else
            {
                dynamicDeserialize();
            }
        }

        #endregion

        /// <summary>
        /// Loads request.values into fields by column name with the same conversion as the database
        /// reader; columns without a field are ignored.
        /// </summary>
        public virtual void readFromRequest()
        {
            user = request?.user;
            foreach (KeyValuePair<SqlColumn, object> item in request.values)
            {
                string property = item.Key.name;
                if (fields.ContainsKey(property))
                {
                    object o = item.Value;
                    // Null request values are skipped here, so clearing a field on edit happens in
                    // merge, which checks whether the column was sent.
                    if (o != null)
                    {
                        try
                        {
                            DynamicAccessor a = fields[property];
                            IConvertible val = o as IConvertible;
                            String type;
                            if (a.FieldType.IsGenericType)
                            {
                                type = a.FieldType.GenericTypeArguments[0].ToString();
                            }
                            else
                            {
                                type = a.FieldType.ToString();
                            }
                            switch (type.Split('.')[1])
                            {
                                case "Int32":
                                    a.Set(this, val.ToInt32(null));
                                    break;
                                case "Int64":
                                    a.Set(this, val.ToInt64(null));
                                    break;
                                case "Single":
                                    a.Set(this, val.ToSingle(null));
                                    break;
                                case "Double":
                                    a.Set(this, val.ToDouble(null));
                                    break;
                                case "DateTime":
                                    a.Set(this, val.ToDateTime(null));
                                    break;
                                case "Boolean":
                                    a.Set(this, val.ToBoolean(null));
                                    break;
                                default:
                                    a.Set(this, val.ToString());
                                    break;
                            }
                        }
                        catch (Exception ex)
                        {
                            ex.GetHashCode();
                            throw;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Every mapped field that is a table column, other than rowid and the primary key, is
        /// written into request.values, overwriting existing entries, nulls included. The request
        /// then goes to DatabaseHelper.Command.
        /// </summary>
        public virtual int persist()
        {
            foreach (KeyValuePair<string, DynamicAccessor> item in fields)
            {
                object val = item.Value.Get(this);
                string key = item.Key;
                if (key != "rowid" && request.table.hasColumn(key) && key != request.table.primaryKey.name)
                {
                    SqlColumn c = request.table[key];
                    if (request.values.ContainsKey(c))
                    {
                        request.values[c] = val;
                    }
                    else
                    {

                        request.values.Add(c, val);
                    }
                }
            }
            // With nothing to write, the database call is skipped and 1 is returned.
            if (request.values.Count == 0)
            {
                return 1;
            }
            return DatabaseHelper.Command(request);
        }

        /// <summary>
        /// Uses the caller's connection and leaves out null fields, so those keep whatever the
        /// request already holds; there is no empty-request shortcut.
        /// </summary>
        public virtual int persist(SqlConnection connection)
        {
            foreach (KeyValuePair<string, DynamicAccessor> item in fields)
            {
                object val = item.Value.Get(this);
                string key = item.Key;
                if (val != null && key != "rowid" && request.table.hasColumn(key) && key != request.table.primaryKey.name)
                {
                    SqlColumn c = request.table[key];
                    if (request.values.ContainsKey(c))
                    {
                        request.values[c] = val;
                    }
                    else
                    {

                        request.values.Add(c, val);
                    }
                }
            }
            return DatabaseHelper.Command(connection, request);
        }
        public static bool empty(string test)
        {
            return string.IsNullOrWhiteSpace(test);
        }
        public Dictionary<string, DynamicAccessor> getFields()
        {
            return  MappingMeta.getFields(this);
        }
    }
}

using System;
using System.Collections.Generic;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// What API needs of a logic class: one entry per query verb.
    /// </summary>
    public abstract class BaseBusinessLogic
    {
        /// <summary>
        /// Runs before a custom method; a non-null response is returned instead of the method's.
        /// </summary>
        public virtual ApiResponse CustomMethodLogic(UserModel user)
        {
            return null;
        }

        public ApiResponse DoLogic(QueryParams request)
        {
            convertCustomClauses(request.where);
            switch (request.verb)
            {
                case QueryCommand.CREATE: return Create(request);
                case QueryCommand.READ: return Read(request);
                case QueryCommand.UPDATE: return Update(request);
                case QueryCommand.DELETE: return Delete(request);
                case QueryCommand.COUNT: return Count(request);
                case QueryCommand.SUM: return Sum(request);
                case QueryCommand.OPTIONS: return Options(request);
                default: throw new UnexpectedException("Unknown query command " + request.verb + ".", ApiError.UNKNOWN);
            }
        }

        /// <summary>
        /// Gives a named filter ("$name" in the query) its SQL; a logic class overrides it for the
        /// names it knows.
        /// </summary>
        public virtual void ConvertCustomWhereClause(CustomWhereClause clause)
        {
            throw new UnexpectedException(string.Format("The custom filter \"{0}\" is not known to {1}.", clause.name, GetType().Name), ApiError.UNKNOWN);
        }

        private void convertCustomClauses(Where where)
        {
            if (where is WhereBlock block)
            {
                foreach (Where sub in block.subClauses) convertCustomClauses(sub);
            }
            else if (where is CustomWhereClause custom && custom.name != null && string.IsNullOrEmpty(custom.SQL))
            {
                ConvertCustomWhereClause(custom);
            }
        }

        public abstract CreateResponse Create(QueryParams request);
        public abstract ReadResponse Read(QueryParams request);
        public abstract UpdateResponse Update(QueryParams request);
        public abstract DeleteResponse Delete(QueryParams request);
        public abstract CountResponse Count(QueryParams request);
        public abstract ReadResponse Sum(QueryParams request);
        public abstract OptionsResponse Options(QueryParams request);
    }

    /// <summary>
    /// Plain create, read, update and delete of the logic class's table through DatabaseHelper.
    /// </summary>
    public class GenericBusinessLogic : BaseBusinessLogic
    {
        /// <summary>
        /// The security module a subclass checks its options against; null for none.
        /// </summary>
        public string securityModule;

        /// <summary>
        /// (child table, column) pairs that hold this table's key.
        /// </summary>
        public List<Tuple<string, string>> childrenStructure = new List<Tuple<string, string>>();

        /// <summary>
        /// Set by logic classes whose table holds primary records.
        /// </summary>
        public bool isPrimaryRecord;

        /// <summary>
        /// Points the childrenStructure columns that hold oldKey at newKey.
        /// </summary>
        protected void redirectChildren(object oldKey, object newKey)
        {
            foreach (var child in childrenStructure)
            {
                DatabaseHelper.Command(string.Format("UPDATE {0} SET {1} = @new WHERE {1} = @old", child.Item1, child.Item2),
                    new Dictionary<string, object> { { "old", oldKey }, { "new", newKey } });
            }
        }

        /// <summary>
        /// Gives a record a new key, and its children with it.
        /// </summary>
        public virtual void renameKey(QueryParams request, string oldKey, string newKey)
        {
            redirectChildren(oldKey, newKey);
            DatabaseHelper.Command(string.Format("UPDATE {0} SET {1} = @new WHERE {1} = @old", request.table.name, request.table.primaryKey.name),
                new Dictionary<string, object> { { "old", oldKey }, { "new", newKey } });
        }

        /// <summary>
        /// Moves the children of oldKey to newKey and deletes the record oldKey.
        /// </summary>
        public virtual void mergeKey(QueryParams request, string oldKey, string newKey)
        {
            redirectChildren(oldKey, newKey);
            DatabaseHelper.Command(string.Format("DELETE FROM {0} WHERE {1} = @old", request.table.name, request.table.primaryKey.name),
                new Dictionary<string, object> { { "old", oldKey } });
        }

        public override CreateResponse Create(QueryParams request)
        {
            int key = DatabaseHelper.Command(request);
            return new CreateResponse { rowsAdded = 1, primaryKey = request.table.hasPrimaryKey && request.table.primaryKey.EnumType != SqlTypes.INT ? (request.key ?? request.values[request.table[request.table.primaryKey.name]]).ToString() : key.ToString() };
        }

        public override ReadResponse Read(QueryParams request)
        {
            var records = DatabaseHelper.Read(request);
            return new ReadResponse { records = records, recordCount = records.Count };
        }

        public override UpdateResponse Update(QueryParams request)
        {
            int rows = DatabaseHelper.Command(request);
            return new UpdateResponse { rowsModified = rows, success = rows > 0 };
        }

        public override DeleteResponse Delete(QueryParams request)
        {
            int rows = DatabaseHelper.Command(request);
            return new DeleteResponse { rowsDeleted = rows, success = rows > 0 };
        }

        public override CountResponse Count(QueryParams request)
        {
            var records = DatabaseHelper.Read(request);
            return new CountResponse { count = Convert.ToInt32(records[0]["Count"]) };
        }

        public override ReadResponse Sum(QueryParams request)
        {
            return Read(request);
        }

        public override OptionsResponse Options(QueryParams request)
        {
            return new OptionsResponse { canRead = true, canCreate = true, canUpdate = true, canDelete = true };
        }
    }
}

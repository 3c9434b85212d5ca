/*
 * Maps table names to RequestProcessor subclasses and runs the add and edit pipelines. init scans
 * assemblies for classes marked with ProcessClass, requires each to derive from RequestProcessor
 * and carry a Revision attribute, and registers it under its table name. get, hasClass and
 * getVersion look tables up in that map, so init must run first. A processor fills current and
 * requested in its Initiate method, then fixed steps pick or merge the final mapping, compute it,
 * validate it and persist it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Inherited is false, so a subclass of a marked class is registered only if it carries the
    /// attribute itself.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, Inherited =false)]
    public class ProcessClass : Attribute
    {
        string _table;
        public string table
        {
            get { return _table; }
            set { _table = value; }
        }
        public ProcessClass(string table)
        {
            this.table = table;
        }
    }
    public static class ProcessMeta
    {
        /// <summary>
        /// Null until init runs; keys compare case-sensitively, and a later registration for the
        /// same table replaces an earlier one.
        /// </summary>
        static Dictionary<string, Type> processLookup;
        public static RequestProcessor get(string table)
        {
            try
            {
                // Each call creates a new processor through its parameterless constructor; an
                // unknown table or a failing constructor both surface as UnexpectedException.
                return (RequestProcessor)Activator.CreateInstance(processLookup[table]);
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(string.Format("An attempt was made to access a process class for the table {0}, despite that table not having a process class.", table), ex, ApiError.UNKNOWN);
            }
        }
        public static bool hasClass(string table)
        {
            return processLookup.ContainsKey(table);
        }
        public static void processClassList(Type[] classes)
        {
            foreach (Type t in classes)
            {
                var fAttr = t.GetCustomAttribute<ProcessClass>();
                if (fAttr != null)
                {
                    // The scan stops at the first marked type that does not derive from
                    // RequestProcessor.
                    if (!typeof(RequestProcessor).IsAssignableFrom(t))
                    {
                        throw new UnexpectedException(string.Format("The class {0} is marked as a process class but does not implement IRequestProcessor.", t.Name), ApiError.UNKNOWN);
                    }
                    else
                    {
                        processClass(t);
                    }
                }
            }
        }
        public static Version getVersion(string table)
        {
            try
            {
                return processLookup[table].GetCustomAttribute<Revision>().version;
            }
            catch (KeyNotFoundException)
            {
                throw new UnexpectedException(string.Format("The requested process class \"{0}\", does not exist.", table), ApiError.UNKNOWN);
            }
        }
        /// <summary>
        /// Creates a new lookup each time, so calling init again drops earlier registrations.
        /// </summary>
        private static void _init(Assembly[] processAssemblies)
        {
            processLookup = new Dictionary<string, Type>();
            foreach (Assembly item in processAssemblies)
            {
                processClassList(item.GetTypes().ToArray());
            }
        }
        public static void init(Assembly[] processAssemblies)
        {
            _init(processAssemblies);
        }
        public static void init(Assembly processContainer)
        {
            _init(new Assembly[] { processContainer });
        }
        public static void init()
        {
            // The executing assembly here is the one containing this framework code.
            _init(new Assembly[] { Assembly.GetExecutingAssembly() });
        }
        public static void processClass(Type t)
        {
            string table = t.GetCustomAttribute<ProcessClass>().table;
            if(t.GetCustomAttribute<Revision>() == null)
            {
                throw new UnexpectedException(string.Format("The process class {0} is missing a {1} attribute.", t.Name, nameof(Revision)), ApiError.UNKNOWN);
            }
            if (processLookup.ContainsKey(table))
            {
                processLookup[table] = t;
            }
            else
            {
                processLookup.Add(table, t);
            }
        }
    }

    public abstract class RequestProcessor
    {
        /// <summary>
        /// current holds the stored record for an edit, requested holds the request's values, and
        /// final is the instance that is computed, validated and persisted. Initiate methods must
        /// set requested, and current too for edits.
        /// </summary>
        protected RelationalMapping current;
        protected RelationalMapping requested;
        protected RelationalMapping final;
        public virtual object ProcessEdit(QueryParams req)
        {
            // Merging comes first so computeEdit sees the combined record, and validation follows
            // computing so derived values are checked before Persist writes them.
            InitiateEditProcess(req);
            TransferForEdit(req);
            ComputeEdit();
            Validate();
            return Persist();
        }
        public virtual object ProcessAdd(QueryParams req)
        {
            InitiateAddProcess(req);
            TransferForAdd();
            ComputeAdd();
            Validate();
            object insertion = Persist();
            // Unless the key is VARCHAR, the Persist result goes into the primary-key field, so
            // computeAfterAdd can use the new key.
            if (insertion != null && req.table.primaryKey.EnumType != SqlTypes.VARCHAR)
            {
                final.setField(req.table.primaryKey.name, insertion);
            }
            final.computeAfterAdd();
            return insertion;
        }
        protected abstract void InitiateEditProcess(QueryParams req);
        protected abstract void InitiateAddProcess(QueryParams req);

        protected virtual void TransferForAdd()
        {
            final = requested;
        }
        protected virtual void TransferForEdit(QueryParams req = null)
        {
            current.merge(requested,req);
            final = current;
        }
        protected virtual void ComputeAdd()
        {
            final.computeAdd();
        }
        protected virtual void ComputeEdit()
        {
            final.computeEdit();
        }
        protected virtual void Validate()
        {
            final.validate();
        }
        protected virtual object Persist()
        {
            return final.persist();
        }
    }
}

/*
 * Shared base for the table logic classes here. It stamps the audit columns (added and updated, by
 * and on) before the framework's base Create or Update writes the row, so the stamps reach the
 * database. It gates Options through a security module checked by ResultsDesktopAuthProvider, and
 * it adds rename and merge custom methods. Subclasses that need row filters override
 * limitToAssigned or defaultSecurity to return SQL, and call applySecurity to attach that SQL to a
 * query.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    public class ResultsBaseBusinessLogic : GenericBusinessLogic
    {

        /**
         * Applies a where clause to the provided query params that matches viewable values
         * from security rules apppied to the provided user.
         **/
        protected void applySecurity(QueryParams request)
        {
            // The cast uses as, so a user of any other type becomes null here and the
            // overridePrivate read below throws.
            var user = request.user as ResultsUser;
            // When the query has joins, the base table is referred to by the alias L, so the
            // override receives that alias as its table prefix instead of the table name.
            var scopedTable = request.joins != null ? "L" : request.table.name;
            if (!user.overridePrivate)
            {
                if (user.limitToAssigned)
                {
                    // The override's SQL gets the user name as its only added parameter. The
                    // default empty string fails the whitespace check, so no filter is attached.
                    var cwc = new CustomWhereClause(limitToAssigned(scopedTable));
                    if (!string.IsNullOrWhiteSpace(cwc.SQL))
                    {
                        cwc.parameters.Add(user.userName);
                        // Combines the new clause with any where clause already on the request
                        // instead of replacing it.
                        request.where &= cwc;
                    }
                }
                else
                {
                    var cwc = new CustomWhereClause(defaultSecurity(scopedTable));
                    if (!string.IsNullOrWhiteSpace(cwc.SQL))
                    {
                        cwc.parameters.Add(user.userName);
                        request.where &= cwc;
                    }
                }
            }
        }

        /// <summary>
        /// Both hooks return an empty string by default, so applySecurity adds no filter unless a
        /// subclass overrides the hook that matches the user's limitToAssigned flag.
        /// </summary>
        public virtual string limitToAssigned(string table)
        {
            return "";
        }
        public virtual string defaultSecurity(string table)
        {
            return "";
        }

        /**
         * Overrides the base method to check the Options method against
         * a provided security module
         **/
        public override OptionsResponse Options(QueryParams request) {
            // For lookup-table maintenance, a user who is not a manager gets read-only rights
            // whatever the module grants. Managers fall through to the normal module check.
            if(securityModule == "&Lookup Table Maintenance")
            {
                if (!ResultsDesktopAuthProvider.IsManager(request))
                {
                    return new OptionsResponse()
                    {
                        canRead = true,
                        canCreate = false,
                        canUpdate = false,
                        canDelete = false
                    };
                }
            }
            // A logic class with no security module grants every operation.
            if (securityModule != null)
            {
                return ResultsDesktopAuthProvider.GetOptions(securityModule, request);
            }
            return new OptionsResponse()
            {
                canRead = true,
                canCreate = true,
                canUpdate = true,
                canDelete = true
            };
        }

        /// <summary>
        /// Audit columns are located by lower-case name and always overwritten, so any client-sent
        /// values for them are replaced on insert.
        /// </summary>
        public override CreateResponse Create(QueryParams request)
        {
            if (request.table.hasColumn("addedby"))
                request.values[request.table["addedby"]] = request.user.getIdentifier();
            if (request.table.hasColumn("updatedby"))
                request.values[request.table["updatedby"]] = request.user.getIdentifier();
            if (request.table.hasColumn("addedon"))
                request.values[request.table["addedon"]] = DateTime.Now;
            if (request.table.hasColumn("updatedon"))
                request.values[request.table["updatedon"]] = DateTime.Now;
            return base.Create(request);
        }
        public override UpdateResponse Update(QueryParams request)
        {
            //default to updating updatedby/on, unless only a sequence in a lookup table is being updated.
            if (!request.table.name.StartsWith("lookup_") || request.values.Count != 1 || !request.values.First().Key.name.EndsWith("sequence"))
            {
                // Unlike Create, an updatedby or updatedon value the caller sent is kept, and only
                // a missing one is filled. For example, an update to table lookup_x that sets only
                // displaysequence gets no stamps, while one that also sets a name gets both.
                if (request.table.hasColumn("updatedby") && !request.values.ContainsKey(request.table.columns["updatedby"]))
                    request.values.Add(request.table["updatedby"], request.user.getIdentifier());
                if (request.table.hasColumn("updatedon") && !request.values.ContainsKey(request.table.columns["updatedon"]))
                    request.values.Add(request.table["updatedon"], DateTime.Now);
            }
            return base.Update(request);
        }



        /// <summary>
        /// Passes the old and new request arguments to the inherited renameKey and reports success
        /// if that call returns without throwing.
        /// </summary>
        [CustomMethod("rename")]
        public object renameRecord(NameValueCollection args, ResultsUser user, QueryParams request)
        {
            renameKey(request, args.Get("old"), args.Get("new"));
            return new ApiResponse() { success = true };
        }

        /// <summary>
        /// Passes the old and new request arguments to the inherited mergeKey and reports success
        /// if that call returns without throwing.
        /// </summary>
        [CustomMethod("merge")]
        public object mergeRecord(NameValueCollection args, ResultsUser user, QueryParams request)
        {
            mergeKey(request, args.Get("old"), args.Get("new"));
            return new ApiResponse() { success = true };
        }
    }
}

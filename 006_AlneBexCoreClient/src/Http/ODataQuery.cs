/*
 * Collects filter predicates and renders them as an OData query string. Each Where call translates
 * its predicate at once and returns the same instance, so calls can be chained. ToString joins all
 * filters with and, so two filters give $filter=(A eq 1) and (B eq 2). With no filters, it returns
 * an empty string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Text;

namespace AlneBex.Core.Client.Http
{
    public class ODataQuery<T>
    {
        private readonly List<string> where;

        public ODataQuery()
        {
            where = new List<string>();
        }

        public override string ToString()
        {
            var retVal = string.Empty;
            if (where.Count > 0)
            {
                if (retVal != string.Empty)
                    retVal += "&";
                retVal += "$filter=" + string.Join(" and ", where);
            }

            return retVal;
        }

        public ODataQuery<T> Where(Expression<Func<T, bool>> filter)
        {
            var filterAsString = new StringBuilder();
            var visitor = new ODataFilterExpressionVisitor<T>(filterAsString);
            visitor.Visit(filter);
            where.Add(filterAsString.ToString());
            return this;
        }
    }
}

/*
 * Applies the current Nancy request's raw query string to a queryable through LinqToQuerystring
 * and returns the composed query.
 */
using LinqToQuerystring;
using Nancy;
using System.Linq;

namespace AlneBex.Core.Client.OData
{
    public static class QueryExtensions
    {
        public static IQueryable<TEntity> ApplyQuery<TEntity>(this IQueryable<TEntity> queryable, NancyContext context)
        {
            return queryable.LinqToQuerystring(context.Request.Url.Query);
        }
    }
}

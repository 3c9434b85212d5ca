// Stand-in for LinqToQuerystring: applies $filter ("Member op literal" clauses joined by "and"; op eq ne gt ge lt le),
// $orderby ("Member [desc]"), $skip and $top from an OData query string to an IQueryable. Called members only.
using System;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Text.RegularExpressions;

namespace LinqToQuerystring
{
    public static class Extensions
    {
        public static IQueryable<T> LinqToQuerystring<T>(this IQueryable<T> query, string queryString)
        {
            var values = System.Web.HttpUtility.ParseQueryString(queryString ?? "");
            var item = Expression.Parameter(typeof(T), "x");
            if (values["$filter"] != null)
            {
                Expression body = null;
                foreach (var clause in Regex.Split(values["$filter"], @"\s+and\s+"))
                {
                    var m = Regex.Match(clause.Trim(), @"^(\w+)\s+(eq|ne|gt|ge|lt|le)\s+(.+)$");
                    if (!m.Success) throw new ArgumentException("Unsupported $filter clause: " + clause);
                    var member = Expression.PropertyOrField(item, m.Groups[1].Value);
                    var text = m.Groups[3].Value.Trim();
                    var type = Nullable.GetUnderlyingType(member.Type) ?? member.Type;
                    object literal = text == "null" ? null : Convert.ChangeType(text.Trim('\''), type, CultureInfo.InvariantCulture);
                    var value = Expression.Constant(literal, member.Type);
                    Expression test;
                    switch (m.Groups[2].Value)
                    {
                        case "eq": test = Expression.Equal(member, value); break;
                        case "ne": test = Expression.NotEqual(member, value); break;
                        case "gt": test = Expression.GreaterThan(member, value); break;
                        case "ge": test = Expression.GreaterThanOrEqual(member, value); break;
                        case "lt": test = Expression.LessThan(member, value); break;
                        default: test = Expression.LessThanOrEqual(member, value); break;
                    }
                    body = body == null ? test : Expression.AndAlso(body, test);
                }
                query = query.Where(Expression.Lambda<Func<T, bool>>(body, item));
            }
            if (values["$orderby"] != null)
            {
                var parts = values["$orderby"].Trim().Split(' ');
                var key = Expression.Lambda(Expression.PropertyOrField(item, parts[0]), item);
                var method = parts.Length > 1 && parts[1] == "desc" ? "OrderByDescending" : "OrderBy";
                query = (IQueryable<T>)query.Provider.CreateQuery(Expression.Call(typeof(Queryable), method,
                    new[] { typeof(T), key.ReturnType }, query.Expression, Expression.Quote(key)));
            }
            if (values["$skip"] != null) query = query.Skip(int.Parse(values["$skip"]));
            if (values["$top"] != null) query = query.Take(int.Parse(values["$top"]));
            return query;
        }
    }
}

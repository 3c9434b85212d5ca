/*
 * Turns a LINQ predicate into OData $filter text by walking the expression tree and appending to a
 * StringBuilder supplied by the caller. Comparisons and logical operators become parenthesised
 * infix OData operators, and Not becomes not (...). Constants become OData literals, members of
 * the lambda parameter become slash-separated property paths, and captured values are evaluated
 * and written as constants. Only string StartsWith, EndsWith and Contains calls are translated;
 * anything else throws NotSupportedException.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Text;

namespace AlneBex.Core.Client.Http
{
    internal class ODataFilterExpressionVisitor<T> : ExpressionVisitor
    {
        /// <summary>
        /// Owned by the caller, who reads it after Visit returns; the visitor only appends to it.
        /// </summary>
        private readonly StringBuilder builder;

        public ODataFilterExpressionVisitor(StringBuilder builder)
        {
            this.builder = builder;
        }

        protected override Expression VisitUnary(UnaryExpression node)
        {
            if (node.NodeType == ExpressionType.Not)
            {
                // For example, !x.Active writes not (Active).
                builder.Append("not (");
                Visit(node.Operand);
                builder.Append(")");
                return node;
            }
            // Other unary nodes, such as conversions, go to the base visitor, which visits their
            // operand but writes nothing for the node itself.
            return base.VisitUnary(node);
        }

        protected override Expression VisitBinary(BinaryExpression node)
        {
            // Every binary node is wrapped in parentheses, so x => x.Age > 3 && x.Name == "a"
            // gives ((Age gt 3) and (Name eq 'a')).
            builder.Append("(");

            Visit(node.Left);
            switch (node.NodeType)
            {
                // Bitwise And and Or map to the same text as their short-circuit forms.
                case ExpressionType.And:
                case ExpressionType.AndAlso:
                    builder.Append(" and ");
                    break;

                case ExpressionType.Or:
                case ExpressionType.OrElse:
                    builder.Append(" or ");
                    break;

                case ExpressionType.LessThan:
                    builder.Append(" lt ");
                    break;

                case ExpressionType.GreaterThan:
                    builder.Append(" gt ");
                    break;

                case ExpressionType.LessThanOrEqual:
                    builder.Append(" le ");
                    break;

                case ExpressionType.GreaterThanOrEqual:
                    builder.Append(" ge ");
                    break;

                case ExpressionType.Equal:
                    builder.Append(" eq ");
                    break;

                case ExpressionType.NotEqual:
                    builder.Append(" ne ");
                    break;

                default:
                    // Arithmetic and other operators throw only after the left operand and the
                    // opening parenthesis are already written, so the builder is left holding
                    // partial text.
                    throw new NotSupportedException(string.Format("The binary operator '{0}' is not supported", node.NodeType));
            }

            Visit(node.Right);
            builder.Append(")");
            return node;
        }

        protected override Expression VisitConstant(ConstantExpression node)
        {
            if (node.Value == null)
                builder.Append("null");
            else
            {
                switch (Type.GetTypeCode(node.Value.GetType()))
                {
                    case TypeCode.Boolean:
                        builder.Append(((bool)node.Value) ? "true" : "false");
                        break;

                    case TypeCode.String:
                        // Embedded single quotes are doubled, so O'Brien becomes 'O''Brien'.
                        builder.Append("'" + ((string)node.Value).Replace("'", "''") + "'");
                        break;

                    case TypeCode.Object:
                        // Values whose type code is Object, such as a Guid, are rejected.
                        throw new NotSupportedException(string.Format("The constant for '{0}' is not supported", node.Value));

                    case TypeCode.Char:
                        builder.Append("'" + node.Value.ToString().Replace("'", "''") + "'");
                        break;

                    case TypeCode.DateTime:
                        // Written as datetime'...' with seven fractional-second digits and no time
                        // zone, using the invariant culture.
                        builder.Append("datetime'" + ((DateTime)node.Value).ToString("yyyy-MM-ddTHH:mm:ss.fffffff", CultureInfo.InvariantCulture) + "'");
                        break;

                    // Remaining primitives are written unquoted, using invariant-culture formatting.
                    default:
                        builder.Append(Convert.ToString(node.Value, CultureInfo.InvariantCulture));
                        break;
                }
            }
            return node;
        }

        protected override Expression VisitMember(MemberExpression node)
        {
            // Members not reached from the filter parameter, such as captured locals, are evaluated
            // now by compiling and running a small delegate, then written as constants. Members
            // reached from the parameter are written as a property path.
            if (!IsParameterPath(node))
            {
                var op = Expression.Convert(node, typeof(object));
                var lambda = Expression.Lambda<Func<object>>(op);
                var func = lambda.Compile();
                var value = func();
                VisitConstant(Expression.Constant(value));
            }
            else
            {
                // For a nested path such as x.Address.City, the parent is visited first, giving
                // Address/City; the parameter name itself is never written.
                if (node.Expression is MemberExpression)
                {
                    Visit(node.Expression);
                    builder.Append("/");
                }
                builder.Append(node.Member.Name);
            }
            return node;
        }

        private static bool IsParameterPath(Expression expression)
        {
            // Walks up the member chain: x.A.B reaches the parameter x and returns true, while a
            // closure field ends at a constant and returns false.
            while (expression is MemberExpression)
                expression = ((MemberExpression)expression).Expression;
            return expression is ParameterExpression;
        }

        protected override Expression VisitMethodCall(MethodCallExpression node)
        {
            if (node.Method.DeclaringType == typeof(string))
            {
                switch (node.Method.Name)
                {
                    case "EndsWith":
                    case "StartsWith":
                        // For example, x.Name.StartsWith("a") becomes startswith(Name, 'a').
                        builder.Append(node.Method.Name.ToLower());
                        builder.Append("(");
                        Visit(node.Object);
                        builder.Append(", ");
                        Visit(node.Arguments[0]);
                        builder.Append(")");
                        break;
                    case "Contains":
                        // substringof takes the search text first, so x.Name.Contains("a") becomes
                        // substringof('a', Name).
                        builder.Append("substringof(");
                        Visit(node.Arguments[0]);
                        builder.Append(", ");
                        Visit(node.Object);
                        builder.Append(")");
                        break;
                    default:
                        {
                            throw new NotSupportedException("The method '" + node.Method.Name + "' is not supported");
                        }
                }
            }
            else
            {
                // Methods on other types, including Enumerable.Contains, are rejected.
                throw new NotSupportedException("The method '" + node.Method.Name + "' is not supported");
            }
            return node;
        }
    }
}

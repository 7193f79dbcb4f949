/*
 * Translates a LINQ predicate over T into the text of an OData $filter expression, appending to a
 * StringBuilder owned by the caller. ODataQuery.Where visits the whole lambda. The parameter
 * itself adds no text, member paths from it become property names, other values are evaluated into
 * literals, and binary operators and a few string methods become OData syntax. Unsupported binary
 * operators, constants and method calls throw NotSupportedException. For x => x.Age > 5 && x.Name
 * == "O'Neil" the text is ((Age gt 5) and (Name eq 'O''Neil')).
 */
using System;
using System.Globalization;
using System.Linq.Expressions;
using System.Text;

namespace AlneBex.Client.Http
{
    internal class ODataFilterExpressionVisitor<T> : ExpressionVisitor
    {
        /// <summary>
        /// Shared with the caller, which reads the finished filter from it after Visit returns.
        /// </summary>
        readonly StringBuilder builder;

        public ODataFilterExpressionVisitor(StringBuilder builder)
        {
            this.builder = builder;
        }

        /// <summary>
        /// Every binary node is wrapped in parentheses, so the grouping in the expression tree
        /// carries over without precedence rules; bitwise and short-circuit forms map to the same
        /// OData word.
        /// </summary>
        protected override Expression VisitBinary(BinaryExpression node)
        {
            builder.Append("(");
            Visit(node.Left);


            switch (node.NodeType)
            {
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
                // Arithmetic and other operators, such as Add or Coalesce, are rejected here.
                default:
                     throw new NotSupportedException(string.Format("The binary operator '{0}' is not supported", node.NodeType));
            }

            Visit(node.Right);
            builder.Append(")");
            return node;
        }
        
        /// <summary>
        /// A logical negation is written as not before its operand; other unary nodes, such as
        /// conversions, write their operand alone.
        /// </summary>
        protected override Expression VisitUnary(UnaryExpression node)
        {
            if (node.NodeType == ExpressionType.Not)
                builder.Append("not ");
            return base.VisitUnary(node);
        }

        protected override Expression VisitConstant(ConstantExpression node)
        {

            // A null constant becomes the OData null literal, so x.Name == null gives (Name eq
            // null).
            if (node.Value == null)
            {
                builder.Append("null");
            }
            else
            {
                switch (Type.GetTypeCode(node.Value.GetType()))
                {
                    case TypeCode.Boolean:
                        builder.Append(((bool)node.Value) ? "true" : "false");
                        break;

                    case TypeCode.String:
                        // Single quotes inside the value are doubled, as OData string literals
                        // require: O'Neil becomes 'O''Neil'.
                        builder.Append("'" + ((string)node.Value).Replace("'", "''") + "'");
                        break;

                    // Guid and other struct or class values have type code Object and are
                    // rejected. Enums report their underlying type's code and reach the default
                    // branch, where a member with value 2 is written as 2.
                    case TypeCode.Object:
                        throw new NotSupportedException(string.Format("The constant for '{0}' is not supported", node.Value));

                    default:
                        // Numbers are appended in invariant form, enums as their underlying number and
                        // dates as datetime literals, so formatting does not follow the thread culture.
                        if (node.Value is Enum)
                            builder.Append(Convert.ToString(Convert.ChangeType(node.Value, Enum.GetUnderlyingType(node.Value.GetType())), CultureInfo.InvariantCulture));
                        else if (node.Value is DateTime)
                            builder.Append("datetime'" + ((DateTime)node.Value).ToString("yyyy-MM-ddTHH:mm:ss.fffffff", CultureInfo.InvariantCulture) + "'");
                        else
                            builder.Append(Convert.ToString(node.Value, CultureInfo.InvariantCulture));
                        break;
                }
            }

            return node;
        }

        protected override Expression VisitMember(MemberExpression node)
        {
            // Members not reached from the lambda parameter, such as captured locals or fields of a
            // closure, are evaluated now by compiling and invoking a lambda, and emitted as constants.
            if (!IsRootedAtParameter(node))
            {
               
                // For x => x.Age > limit with a local limit of 5, the closure field is read here
                // and written as 5.
                var valueAsObject = Expression.Lambda<Func<object>>(Expression.Convert(node, typeof(object))).Compile()();
                VisitConstant(Expression.Constant(valueAsObject));
            }
            else
            {
                // Nested paths like x.A.B are written as A/B.
                if (node.Expression is MemberExpression)
                {
                    Visit(node.Expression);
                    builder.Append("/");
                }
                builder.Append(node.Member.Name);
            }
            
            return node;
        }

        private static bool IsRootedAtParameter(MemberExpression node)
        {
            // Walks outward through member accesses. A static member has a null expression, and a
            // chain can end at a constant; neither counts as rooted.
            Expression current = node.Expression;
            while (current is MemberExpression)
                current = ((MemberExpression)current).Expression;
            return current is ParameterExpression;
        }

        protected override Expression VisitMethodCall(MethodCallExpression node)
        {
            // Only methods declared on string are translated; a method of any other type throws
            // below.
            if (node.Method.DeclaringType == typeof(string))
            {
                switch (node.Method.Name)
                {
                    case "EndsWith":
                    case "StartsWith":
                        // The lowercased method name is written with the target and argument
                        // visited inside it.
                        builder.Append(node.Method.Name.ToLower() + "(");
                        // For x.Name.StartsWith("ab") the text is startswith(Name, 'ab').
                        Visit(node.Object);
                        builder.Append(", ");
                        Visit(node.Arguments[0]);
                        builder.Append(")");
                        break;
                    case "Contains":
                        // The argument and target are visited, so values and property names are
                        // emitted.
                        builder.Append("substringof(");
                        // The argument comes first, so x.Name.Contains("ab") becomes
                        // substringof('ab', Name).
                        Visit(node.Arguments[0]);
                        builder.Append(", ");
                        Visit(node.Object);
                        builder.Append(")");
                        break;
                    default:
                        throw new NotSupportedException("The method '" + node.Method.Name + "' is not supported");
                }

                return node;
            }
            throw new NotSupportedException("The method '" + node.Method.Name + "' is not supported");
        }
    }
}

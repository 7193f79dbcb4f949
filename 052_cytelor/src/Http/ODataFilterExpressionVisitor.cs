/*
 * Translates a LINQ predicate into OData filter text, appending to a StringBuilder shared with the
 * caller while the base ExpressionVisitor walks the tree. Each override writes its own node and
 * returns it unchanged, so text comes out in the order the overrides call Visit on children. The
 * lambda parameter itself writes nothing; a member reached from it becomes a property path, and
 * any other member is evaluated at once and written as a constant. A node with no translation
 * throws NotSupportedException, and text already appended stays in the builder.
 */
using System;
using System.Globalization;
using System.Linq.Expressions;
using System.Text;

namespace cytelor.Http
{
    public class ODataFilterExpressionVisitor<T> : ExpressionVisitor
    {
        /// <summary>
        /// Owned by the caller; this class only appends, so one builder collects the whole filter.
        /// </summary>
        private readonly StringBuilder builder;

        public ODataFilterExpressionVisitor(StringBuilder builder)
        {
            this.builder = builder;
        }

        protected override Expression VisitMethodCall(MethodCallExpression node)
        {
            // Only instance methods of string are translated; any other method call, such as one
            // on a list, throws below.
            if (node.Method.DeclaringType == typeof(string))
            {
                switch (node.Method.Name)
                {
                    case "EndsWith":
                    case "StartsWith":
                        // Only the first argument is written, so x.Name.StartsWith("A") becomes
                        // startswith(Name, 'A').
                        builder.Append(node.Method.Name.ToLower() + "(");
                        Visit(node.Object);
                        builder.Append(", ");
                        Visit(node.Arguments[0]);
                        builder.Append(")");
                        break;
                    case "Contains":
                        // The operand order is reversed: x.Name.Contains("ab") becomes
                        // substringof('ab', Name).
                        builder.Append("substringof(");
                        Visit(node.Arguments[0]);
                        builder.Append(", ");
                        Visit(node.Object);
                        builder.Append(")");
                        break;
                    default:
                        throw new NotSupportedException(string.Format("The method '{0}' is not supported", node.Method.Name));
                }
            }
            else
            {
                throw new NotSupportedException(string.Format("The method '{0}' is not supported", node.Method.Name));
            }

            return node;
        }

        protected override Expression VisitBinary(BinaryExpression node)
        {
            // Every binary node is parenthesized, so x.A == 1 && x.B > 2 becomes ((A eq 1) and (B
            // gt 2)) and grouping never relies on OData precedence.
            builder.Append("(");
            Visit(node.Left);

            switch (node.NodeType)
            {
                // Bitwise and logical forms map to the same OData word.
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
            // A null constant is written bare, so x.Name == null gives (Name eq null).
            if (node.Value == null)
                builder.Append("null");
            else
            {
                // Enum types report the type code of their underlying number, so enums reach the
                // default branch rather than Object.
                switch (Type.GetTypeCode(node.Value.GetType()))
                {
                    case TypeCode.Boolean:
                        builder.Append(((bool)node.Value) ? "true" : "false");
                        break;
                    case TypeCode.String:
                        // Embedded quotes are doubled: the text it's is written as 'it''s'.
                        builder.Append("'" + ((string)node.Value).Replace("'", "''") + "'");
                        break;
                    // Types with this code, such as Guid or a custom class, cannot be written.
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

        /// <summary>
        /// Only members reached from the lambda parameter are written as field names, a nested path
        /// x.A.B as A/B. Any other member, such as a captured local, is compiled and evaluated now,
        /// and its value is emitted as a constant.
        /// </summary>
        protected override Expression VisitMember(MemberExpression node)
        {
            if (!IsRootedAtParameter(node))
            {
                // Boxing to object lets any member type, value or reference, compile into one
                // Func<object>.
                var convert = Expression.Convert(node, typeof(object));
                var lambda = Expression.Lambda<Func<object>>(convert);
                var getValue = lambda.Compile();
                var result = getValue();

                // The evaluated value follows the same constant rules, so a captured string is
                // quoted and a captured Guid throws.
                VisitConstant(Expression.Constant(result));
            }
            else
            {
                // The parent path is written first, so x.Address.City becomes Address/City.
                if (node.Expression is MemberExpression)
                {
                    Visit(node.Expression);
                    builder.Append("/");
                }
                builder.Append(node.Member.Name);
            }
            
            return node;      
        }

        /// <summary>
        /// Walks down the chain of member accesses and reports whether it ends at a lambda
        /// parameter; a captured local ends at a closure constant and a static member at null, so
        /// both give false.
        /// </summary>
        private static bool IsRootedAtParameter(MemberExpression node)
        {
            Expression current = node.Expression;
            while (current is MemberExpression)
                current = ((MemberExpression)current).Expression;
            return current is ParameterExpression;
        }
    }
}

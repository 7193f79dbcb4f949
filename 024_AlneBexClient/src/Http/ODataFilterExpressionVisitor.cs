using System;
using System.Linq.Expressions;
using System.Text;

namespace AlneBex.Client.Http
{
    /// <summary>
    /// Translates a filter lambda into OData $filter text, appending to the caller's builder;
    /// members of T become property names, other values become literals.
    /// </summary>
    internal class ODataFilterExpressionVisitor<T> : ExpressionVisitor
    {
        readonly StringBuilder builder;

        public ODataFilterExpressionVisitor(StringBuilder builder)
        {
            this.builder = builder;
        }

        /// <summary>
        /// Every binary node is wrapped in parentheses, so x.A == 1 &amp;&amp; x.B &gt; 2 becomes
        /// ((A eq 1) and (B gt 2)) and precedence never depends on OData rules.
        /// </summary>
        protected override Expression VisitBinary(BinaryExpression node)
        {
            builder.Append("(");
            Visit(node.Left);


            // Bitwise And/Or map to the same keywords as their short-circuit forms; any other
            // operator, such as Add, throws.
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
                default:
                     throw new NotSupportedException(string.Format("The binary operator '{0}' is not supported", node.NodeType));
            }

            Visit(node.Right);
            builder.Append(")");
            return node;
        }
        

        protected override Expression VisitConstant(ConstantExpression node)
        {

            if (node.Value == null)
            {
                builder.Append("null");
            }
            else
            {
                // Value types dispatch on TypeCode; enums report their underlying numeric code and
                // fall through to the default branch.
                switch (Type.GetTypeCode(node.Value.GetType()))
                {
                    case TypeCode.Boolean:
                        builder.Append(((bool)node.Value) ? "true" : "false");
                        break;

                    // Single quotes are doubled so O'Brien is emitted as 'O''Brien' and cannot end
                    // the literal early.
                    case TypeCode.String:
                        builder.Append("'" + ((string)node.Value).Replace("'", "''") + "'");
                        break;

                    // Types with TypeCode.Object, such as Guid, have no literal form here and are
                    // rejected.
                    case TypeCode.Object:
                        throw new NotSupportedException(string.Format("The constant for '{0}' is not supported", node.Value));

                    default:
                        // Numbers and dates are appended with the current culture's ToString, so
                        // formatting follows the thread culture.
                        builder.Append(node.Value);
                        break;
                }
            }

            return node;
        }

        protected override Expression VisitMember(MemberExpression node)
        {
            // Members not declared on T, such as captured locals or fields of a closure, are
            // evaluated now by compiling and invoking a lambda, and emitted as constants.
            if (node.Member.DeclaringType != typeof(T))
            {
               
                var valueAsObject = Expression.Lambda<Func<object>>(Expression.Convert(node, typeof(object))).Compile()();
                VisitConstant(Expression.Constant(valueAsObject));
            }
            else
            {
                // Only the member name is written, so nested paths like x.A.B emit just B.
                builder.Append(node.Member.Name);
            }
            
            return node;
        }

        /// <summary>
        /// Only string EndsWith, StartsWith and Contains are accepted; every other method throws.
        /// </summary>
        protected override Expression VisitMethodCall(MethodCallExpression node)
        {
            if (node.Method.DeclaringType == typeof(string))
            {
                switch (node.Method.Name)
                {
                    case "EndsWith":
                    case "StartsWith":
                        // Only the lowercased method name is written; the target and arguments are
                        // not visited.
                        builder.Append(node.Method.Name.ToLower());
                        break;
                    case "Contains":
                        // Arguments and target are inserted with the expression's ToString, not
                        // visited, so the text is the expression form rather than an evaluated
                        // value.
                        builder.Append(string.Format("substringof('{0}', {1})", node.Arguments[0] ,node.Object));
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

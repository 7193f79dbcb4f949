// Stand-in for LinqToQuerystring (not served): applies the OData query options of a query string
// to an IQueryable as expression trees, so a LINQ provider (LINQ to SQL) still translates them.
//   $filter   eq ne gt ge lt le, and or not, parentheses, member paths (a/b), literals 'text',
//             numbers, true false null, datetime'...', guid'...', and substringof(), startswith(),
//             endswith(), tolower(), toupper()
//   $orderby  a[ asc|desc][, b ...]      $skip n      $top n
// Other options ($format, $select, ...) are left alone.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace LinqToQuerystring
{
    public static class Extensions
    {
        public static IQueryable<T> LinqToQuerystring<T>(this IQueryable<T> query, string queryString)
        {
            var options = Parse(queryString);
            var item = Expression.Parameter(typeof(T), "x");
            string value;
            if (options.TryGetValue("$filter", out value))
                query = query.Where(Expression.Lambda<Func<T, bool>>(new FilterParser(value, item).Parse(), item));
            if (options.TryGetValue("$orderby", out value))
            {
                bool first = true;
                foreach (var part in value.Split(',').Select(p => p.Trim()).Where(p => p.Length > 0))
                {
                    var words = part.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                    var key = FilterParser.Member(item, words[0]);
                    bool descending = words.Length > 1 && words[1].Equals("desc", StringComparison.OrdinalIgnoreCase);
                    string method = (first ? "OrderBy" : "ThenBy") + (descending ? "Descending" : "");
                    query = (IQueryable<T>)query.Provider.CreateQuery<T>(Expression.Call(typeof(Queryable), method,
                        new[] { typeof(T), key.Type }, query.Expression, Expression.Quote(Expression.Lambda(key, item))));
                    first = false;
                }
            }
            if (options.TryGetValue("$skip", out value))
                query = query.Skip(int.Parse(value, CultureInfo.InvariantCulture));
            if (options.TryGetValue("$top", out value))
                query = query.Take(int.Parse(value, CultureInfo.InvariantCulture));
            return query;
        }

        public static object LinqToQuerystring(this IQueryable query, Type type, string queryString)
        {
            var method = typeof(Extensions).GetMethods()
                .First(m => m.Name == "LinqToQuerystring" && m.IsGenericMethodDefinition).MakeGenericMethod(type);
            try
            {
                return method.Invoke(null, new object[] { query, queryString });
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        private static Dictionary<string, string> Parse(string queryString)
        {
            var options = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (var pair in (queryString ?? "").TrimStart('?').Split('&'))
            {
                int equals = pair.IndexOf('=');
                if (equals > 0)
                    options[Unescape(pair.Substring(0, equals))] = Unescape(pair.Substring(equals + 1));
            }
            return options;
        }

        private static string Unescape(string text)
        {
            return Uri.UnescapeDataString(text.Replace('+', ' '));
        }
    }

    internal class FilterParser
    {
        private static readonly Dictionary<string, ExpressionType> comparisons = new Dictionary<string, ExpressionType>
        {
            { "eq", ExpressionType.Equal }, { "ne", ExpressionType.NotEqual }, { "gt", ExpressionType.GreaterThan },
            { "ge", ExpressionType.GreaterThanOrEqual }, { "lt", ExpressionType.LessThan }, { "le", ExpressionType.LessThanOrEqual }
        };

        private readonly List<string> tokens = new List<string>();
        private readonly ParameterExpression item;
        private int position;

        public FilterParser(string text, ParameterExpression item)
        {
            this.item = item;
            int i = 0;
            while (i < text.Length)
            {
                char c = text[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                int start = i;
                if (c == '(' || c == ')' || c == ',')
                    i++;
                else if (c == '\'')
                    i = EndOfString(text, i);
                else
                {
                    while (i < text.Length && !char.IsWhiteSpace(text[i]) && "(),'".IndexOf(text[i]) < 0) i++;
                    if (i < text.Length && text[i] == '\'') i = EndOfString(text, i);   // datetime'...', guid'...'
                }
                tokens.Add(text.Substring(start, i - start));
            }
        }

        private static int EndOfString(string text, int i)
        {
            for (i++; i < text.Length; i++)
            {
                if (text[i] != '\'') continue;
                if (i + 1 < text.Length && text[i + 1] == '\'') { i++; continue; }
                return i + 1;
            }
            throw new ArgumentException("Unterminated string in $filter");
        }

        public Expression Parse()
        {
            var result = Or();
            if (position != tokens.Count)
                throw new ArgumentException("Unexpected '" + tokens[position] + "' in $filter");
            return result;
        }

        private string Peek { get { return position < tokens.Count ? tokens[position] : null; } }

        private bool Accept(string token)
        {
            if (Peek == null || !Peek.Equals(token, StringComparison.OrdinalIgnoreCase)) return false;
            position++;
            return true;
        }

        private void Expect(string token)
        {
            if (!Accept(token)) throw new ArgumentException("Expected '" + token + "' in $filter");
        }

        private Expression Or()
        {
            var left = And();
            while (Accept("or")) left = Expression.OrElse(left, And());
            return left;
        }

        private Expression And()
        {
            var left = Not();
            while (Accept("and")) left = Expression.AndAlso(left, Not());
            return left;
        }

        private Expression Not()
        {
            return Accept("not") ? Expression.Not(Not()) : Comparison();
        }

        private Expression Comparison()
        {
            var left = Primary();
            ExpressionType type;
            if (Peek == null || !comparisons.TryGetValue(Peek.ToLowerInvariant(), out type))
                return left;
            position++;
            var right = Primary();
            Unify(ref left, ref right);
            if (left.Type == typeof(string) && type != ExpressionType.Equal && type != ExpressionType.NotEqual)
            {
                left = Expression.Call(typeof(string).GetMethod("Compare", new[] { typeof(string), typeof(string) }), left, right);
                right = Expression.Constant(0);
            }
            return Expression.MakeBinary(type, left, right);
        }

        private Expression Primary()
        {
            var token = Peek;
            if (token == null) throw new ArgumentException("Unexpected end of $filter");
            position++;
            if (token == "(")
            {
                var inner = Or();
                Expect(")");
                return inner;
            }
            if (token.StartsWith("'")) return Expression.Constant(token.Substring(1, token.Length - 2).Replace("''", "'"));
            if (token.StartsWith("datetime'", StringComparison.OrdinalIgnoreCase))
                return Expression.Constant(DateTime.Parse(Quoted(token), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind));
            if (token.StartsWith("guid'", StringComparison.OrdinalIgnoreCase)) return Expression.Constant(Guid.Parse(Quoted(token)));
            if (token == "null") return Expression.Constant(null);
            if (token == "true" || token == "false") return Expression.Constant(token == "true");
            if (char.IsDigit(token[0]) || token[0] == '-') return Number(token);
            if (Accept("("))
            {
                var args = new List<Expression>();
                if (!Accept(")"))
                {
                    do args.Add(Or()); while (Accept(","));
                    Expect(")");
                }
                return Function(token.ToLowerInvariant(), args);
            }
            return Member(item, token);
        }

        private static string Quoted(string token)
        {
            int start = token.IndexOf('\'') + 1;
            return token.Substring(start, token.Length - start - 1);
        }

        private static Expression Number(string token)
        {
            var text = token.TrimEnd('L', 'l', 'M', 'm', 'D', 'd', 'F', 'f');
            int i;
            long l;
            if (int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out i)) return Expression.Constant(i);
            if (long.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out l)) return Expression.Constant(l);
            return Expression.Constant(decimal.Parse(text, NumberStyles.Float, CultureInfo.InvariantCulture));
        }

        private static Expression Function(string name, List<Expression> args)
        {
            switch (name)
            {
                case "substringof": return Call(args[1], "Contains", args[0]);
                case "startswith": return Call(args[0], "StartsWith", args[1]);
                case "endswith": return Call(args[0], "EndsWith", args[1]);
                case "tolower": return Expression.Call(args[0], typeof(string).GetMethod("ToLower", Type.EmptyTypes));
                case "toupper": return Expression.Call(args[0], typeof(string).GetMethod("ToUpper", Type.EmptyTypes));
            }
            throw new NotSupportedException("The function '" + name + "' is not supported in $filter");
        }

        private static Expression Call(Expression target, string method, Expression argument)
        {
            return Expression.Call(target, typeof(string).GetMethod(method, new[] { typeof(string) }), argument);
        }

        public static Expression Member(Expression target, string path)
        {
            foreach (var name in path.Split('/'))
            {
                var member = target.Type.GetProperty(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase) as MemberInfo
                    ?? target.Type.GetField(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                if (member == null)
                    throw new ArgumentException("No property '" + name + "' on " + target.Type.Name);
                target = Expression.MakeMemberAccess(target, member);
            }
            return target;
        }

        /// <summary>Brings both sides of a comparison to one type: a constant takes the other side's type.</summary>
        private static void Unify(ref Expression left, ref Expression right)
        {
            if (left.Type == right.Type) return;
            if (right is ConstantExpression) right = Convert((ConstantExpression)right, left.Type);
            else if (left is ConstantExpression) left = Convert((ConstantExpression)left, right.Type);
            else
            {
                var nullable = typeof(Nullable<>).MakeGenericType(Nullable.GetUnderlyingType(left.Type) ?? left.Type);
                left = Expression.Convert(left, nullable);
                right = Expression.Convert(right, nullable);
            }
        }

        private static Expression Convert(ConstantExpression constant, Type type)
        {
            if (constant.Value == null) return Expression.Constant(null, type);
            var target = Nullable.GetUnderlyingType(type) ?? type;
            var value = target.IsEnum ? Enum.ToObject(target, constant.Value)
                : target == typeof(Guid) || target == typeof(DateTime) ? constant.Value
                : System.Convert.ChangeType(constant.Value, target, CultureInfo.InvariantCulture);
            return Expression.Constant(value, type);
        }
    }
}

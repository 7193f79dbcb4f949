/*
 * Collects filter predicates, translating each one as soon as Where is called; ToString joins them
 * into one $filter query part.
 */
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Text;

namespace cytelor.Http
{
    public class ODataQuery<T>
    {
        private readonly List<string> where;

        public ODataQuery()
        {
            where = new List<string>();
        }

        public ODataQuery<T> Where(Expression<System.Func<T, bool>> filter)
        {
            var builder = new StringBuilder();
            var visitor = new ODataFilterExpressionVisitor<T>(builder);
            visitor.Visit(filter);
            where.Add(builder.ToString());

            // The same instance is changed and returned, so calls chain.
            return this;
        }

        public override string ToString()
        {
            var output = string.Empty;

            if (where.Count > 0)
            {
                if (output != string.Empty)
                    output += "&";

                // Where(x => x.A == 1).Where(x => x.B == 2) gives $filter=(A eq 1) and (B eq 2);
                // with no filters the result is empty.
                output += "$filter=" + string.Join(" and ", where);
            }
            
            return output;
        }
    }
}

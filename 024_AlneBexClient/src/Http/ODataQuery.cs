/*
 * Builds the OData query text for GET requests from typed predicates. The non-generic base lets
 * IHttpService accept a query for any T. Each Where call translates one predicate, and ToString
 * joins them all under one $filter with and.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Text;

namespace AlneBex.Client.Http
{
  
    public class ODataQuery
    {
        public ODataQuery()
        {

        }
    }

    public class ODataQuery<T> : ODataQuery
    {
        readonly List<string> where = null;

        public ODataQuery() : base()
        {
            where = new List<string>();
        }


        /// <summary>
        /// With no filters the result is empty. After x =&gt; x.A == 1 and then x =&gt; x.B == 2 it
        /// is $filter=(A eq 1) and (B eq 2).
        /// </summary>
        public override string ToString()
        {
            string ret = string.Empty;
            if (where.Count > 0)
            {
                if (ret != string.Empty)
                    ret += "&";

                ret += "$filter=" + string.Join(" and ", where);
            }
            return ret;
        }

        public ODataQuery<T> Where(Expression<Func<T, bool>> filter)
        {
            var body = new StringBuilder();
            new ODataFilterExpressionVisitor<T>(body).Visit(filter);
            where.Add(body.ToString());
            // Returns the same instance so that Where calls can be chained.
            return this;
        }
            
        
    }
}

/*
 * Applies OData-style options from the current request's query string to a value or queryable
 * using LinqToQuerystring, and wraps the result in a Nancy negotiator. Initialize must be called
 * with the request context before Apply, because Apply reads the URL and builds negotiators from
 * that context.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LinqToQuerystring;
using Nancy;
using Nancy.Responses.Negotiation;
using Newtonsoft.Json;

namespace cytelor.Server.Infrastructure
{
    public class NancyODataQueryHandler : INancyODataQueryHandler
    {
        private NancyContext context;

        public void Initialize(NancyContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// A non-queryable value is wrapped in a one-element array, so the query string can still
        /// filter it; single=true then unwraps the result back to one object.
        /// </summary>
        public object Apply<T>(T value)
        {
            if (typeof(IQueryable).IsAssignableFrom(typeof(T)))
                return Apply((IQueryable)(object)value, false);

            var query = new[] { value }.AsQueryable();
            return Apply((IQueryable)query, true);
        }

        public object Apply(IQueryable query, bool single)
        {
            // Takes the element type from the query's runtime generic type; for example, a query
            // over an array of Order gives Order.
            var type = query.GetType().GetGenericArguments()[0];

            object value;
            try
            {
                value = query.LinqToQuerystring(type, context.Request.Url.Query);
            }
            catch (Exception e)
            {
                return new Negotiator(context)
                    .WithStatusCode(HttpStatusCode.BadRequest)
                    .WithModel(new { e.Message });
            }

            // Only a queryable result is executed here; any other result is returned as the model
            // as it is.
            if (typeof(IQueryable).IsAssignableFrom(value.GetType()))
            {
                var result = Resolve((IQueryable)value);
                if (single)
                {
                    // A single value that the filter removed becomes 404, for example when $filter
                    // does not match the wrapped value.
                    if (result.Count == 0)
                        return HttpStatusCode.NotFound;

                    value = result.First();
                }
                else
                {
                    value = result;
                }
            }

            return new Negotiator(context)
                .WithModel(value);
        }

        /// <summary>
        /// Enumerates the query once and copies the items into a list, so the query runs here and
        /// not during serialization.
        /// </summary>
        private List<object> Resolve(IQueryable query)
        {
            var ls = new List<object>();
            var enumrator = query.GetEnumerator();
            while (enumrator.MoveNext()) ls.Add(enumrator.Current);
            return ls;
        }
    }
}

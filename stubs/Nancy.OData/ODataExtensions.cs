// Stand-in for Nancy.OData (not served): answers a list of items as an OData JSON feed
// ({"odata.metadata": "<base>/$metadata", "value": [...]}). Only JSON is written: a request that
// does not accept JSON gets the NotImplementedException its callers look for.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Nancy.OData
{
    public static class ODataExtensions
    {
        public static Response AsOData<T>(this IResponseFormatter formatter, IEnumerable<T> modelItems, HttpStatusCode code = HttpStatusCode.OK)
        {
            var accept = formatter.Context.Request.Headers.Accept.Select(a => a.Item1).ToList();
            if (!accept.Any(a => a.Contains("json") || a == "*/*"))
                throw new NotImplementedException("Atom feeds not implemented");

            var url = formatter.Context.Request.Url;
            var feed = new Dictionary<string, object>
            {
                { "odata.metadata", url.SiteBase + url.BasePath + "/$metadata" },
                { "value", modelItems.ToList() }
            };
            return formatter.AsJson(feed, code);
        }
    }
}

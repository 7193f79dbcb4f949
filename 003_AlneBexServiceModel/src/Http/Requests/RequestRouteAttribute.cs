/*
 * Attaches a URI to a request class. With one argument, the route is stored exactly as given. With
 * two, a base URI is looked up in AppSettings and joined to the route so that exactly one slash
 * separates them.
 */
using System;
using System.Configuration;

namespace AlneBex.ServiceModel.Http.Requests
{
    using System;

    public class RequestRouteAttribute : Attribute
    {
        public string Uri { get; private set; }

        public RequestRouteAttribute(string route)
        {
            this.Uri = route;
        }

        public RequestRouteAttribute(string baseUri, string route)
        {
            // The first argument is an AppSettings key, not a URI. A missing key gives null, and
            // Combine then throws ArgumentException when the attribute is constructed.
            baseUri = ConfigurationManager.AppSettings[baseUri];
            this.Uri = Combine(baseUri, route);
        }
        public static string Combine(string baseUri, string route)
        {
            string result = string.Empty;

            if (baseUri == null)
            {
                throw new System.ArgumentException("baseUri must not be null, please check your AppSettings for missing configurations.");
            }

            //Reason for this method: Make sure we dont have 'https://base_uri' + '/' + '/route' in the request url as this will generate an error
            if (!baseUri.EndsWith("/")
                &&
                !route.StartsWith("/")
                )
            {
                result = baseUri + "/" + route;
            }
            else if (
                 baseUri.EndsWith("/")
                 &&
                 route.StartsWith("/")
                )
            {
                // Both sides carry a slash, so one is dropped: "base/" plus "/api" gives
                // "base/api".
                result = baseUri + route.Substring(1);
            }
            else
            {
                // Exactly one side carries the slash here, so plain concatenation leaves a single
                // slash.
                result = baseUri + route;
            }

            return result;
        }
    }
}

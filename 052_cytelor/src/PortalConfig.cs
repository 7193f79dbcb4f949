/*
 * Supplies the portal base URI from the static PortalEndpointFunc, which all instances share.
 */
using System;

namespace cytelor
{
    public class PortalConfig : MarshalByRefObject, IPortalConfig
    {
        public Uri BaseUri
        {
            get
            {
                // A null function is replaced by one that returns the default endpoint. An empty
                // result falls back to the same host without the trailing slash.
                if (PortalEndpointFunc == null)
                    PortalEndpointFunc = () =>
                    {
                        return "https://api.portal.example/";
                    };
                string portalEndpoint = PortalEndpointFunc();
                if (string.IsNullOrEmpty(portalEndpoint))
                    portalEndpoint = "https://api.portal.example";
                return new Uri(portalEndpoint);
            }
        }

        public static Func<string> PortalEndpointFunc { get; set; }
    }
}

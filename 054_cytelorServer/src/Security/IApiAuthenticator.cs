using System;
using cytelor.Http;

namespace cytelor.Server.Security
{
    /// <summary>
    /// The server's own sign-in on the portal (api key), renewed before it expires.
    /// </summary>
    public interface IApiAuthenticator : IHttpAuthenticator
    {
        event EventHandler TokenRenewing;
        event EventHandler TokenRenewed;
    }
}

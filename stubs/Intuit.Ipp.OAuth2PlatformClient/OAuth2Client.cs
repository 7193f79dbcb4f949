// Stand-in for Intuit's OAuth 2 platform client (Intuit.Ipp.OAuth2PlatformClient): the members 043 calls.
// The sign-in service is the one at the application setting IntuitOAuthUrl (authorize and tokens/bearer under
// it); the client authenticates to it with its id and secret (HTTP Basic), as the authorization-code grant asks.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Newtonsoft.Json.Linq;

namespace Intuit.Ipp.OAuth2PlatformClient
{
    public enum OidcScopes { Accounting, Payment, OpenId, Profile, Email, Phone, Address }

    public class TokenResponse
    {
        public string AccessToken { get; set; }
        public string RefreshToken { get; set; }
        public long AccessTokenExpiresIn { get; set; }
        public long RefreshTokenExpiresIn { get; set; }
        /// <summary>The service's error code, such as invalid_grant; null on success.</summary>
        public string Error { get; set; }
        public string ErrorDescription { get; set; }
    }

    public class OAuth2Client
    {
        private static readonly Dictionary<OidcScopes, string> ScopeNames = new Dictionary<OidcScopes, string>
        {
            { OidcScopes.Accounting, "com.intuit.quickbooks.accounting" }, { OidcScopes.Payment, "com.intuit.quickbooks.payment" },
            { OidcScopes.OpenId, "openid" }, { OidcScopes.Profile, "profile" }, { OidcScopes.Email, "email" },
            { OidcScopes.Phone, "phone" }, { OidcScopes.Address, "address" }
        };

        private readonly string serviceUrl;

        /// <param name="environment">"sandbox" or "production"; sent along with each request.</param>
        public OAuth2Client(string clientID, string clientSecret, string redirectURI, string environment)
        {
            ClientID = clientID;
            ClientSecret = clientSecret;
            RedirectURI = redirectURI;
            ApplicationEnvironment = environment;
            serviceUrl = (ConfigurationManager.AppSettings["IntuitOAuthUrl"] ?? "").TrimEnd('/');
        }

        public string ClientID { get; }
        public string ClientSecret { get; }
        public string RedirectURI { get; }
        public string ApplicationEnvironment { get; }
        /// <summary>The state sent with the last authorization URL.</summary>
        public string CSRFToken { get; private set; }

        public string GetAuthorizationURL(List<OidcScopes> scopes)
        {
            CSRFToken = Guid.NewGuid().ToString("N");
            return Url("authorize") + "?client_id=" + Uri.EscapeDataString(ClientID ?? "") + "&response_type=code" +
                "&scope=" + Uri.EscapeDataString(string.Join(" ", scopes.Select(s => ScopeNames[s]))) +
                "&redirect_uri=" + Uri.EscapeDataString(RedirectURI) + "&state=" + CSRFToken;
        }

        public Task<TokenResponse> GetBearerTokenAsync(string code, CancellationToken cancellationToken = default(CancellationToken))
        {
            return Task.Run(() => Token("grant_type=authorization_code&code=" + Uri.EscapeDataString(code ?? "") +
                "&redirect_uri=" + Uri.EscapeDataString(RedirectURI)), cancellationToken);
        }

        public Task<TokenResponse> RefreshTokenAsync(string refreshToken, IDictionary<string, string> additionalParameters = null, CancellationToken cancellationToken = default(CancellationToken))
        {
            string extra = additionalParameters == null ? "" : string.Concat(additionalParameters.Select(p => "&" + Uri.EscapeDataString(p.Key) + "=" + Uri.EscapeDataString(p.Value)));
            return Task.Run(() => Token("grant_type=refresh_token&refresh_token=" + Uri.EscapeDataString(refreshToken ?? "") + extra), cancellationToken);
        }

        private string Url(string path)
        {
            if (serviceUrl == "")
                throw new InvalidOperationException("The application setting IntuitOAuthUrl (the sign-in service) is not set.");
            return serviceUrl + "/" + path;
        }

        private TokenResponse Token(string form)
        {
            var request = (HttpWebRequest)WebRequest.Create(Url("tokens/bearer") + "?environment=" + ApplicationEnvironment);
            request.Method = "POST";
            request.Accept = "application/json";
            request.ContentType = "application/x-www-form-urlencoded";
            request.Headers[HttpRequestHeader.Authorization] = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(ClientID + ":" + ClientSecret));
            byte[] bytes = Encoding.UTF8.GetBytes(form);
            using (var stream = request.GetRequestStream())
                stream.Write(bytes, 0, bytes.Length);
            string text;
            try
            {
                using (var response = request.GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream()))
                    text = reader.ReadToEnd();
            }
            catch (WebException ex) when (ex.Response != null)
            {
                using (var reader = new StreamReader(ex.Response.GetResponseStream()))
                    text = reader.ReadToEnd();
            }
            var json = JObject.Parse(text);
            return new TokenResponse
            {
                AccessToken = (string)json["access_token"],
                RefreshToken = (string)json["refresh_token"],
                AccessTokenExpiresIn = (long?)json["expires_in"] ?? 0,
                RefreshTokenExpiresIn = (long?)json["x_refresh_token_expires_in"] ?? 0,
                Error = (string)json["error"],
                ErrorDescription = (string)json["error_description"]
            };
        }
    }
}

// Stand-in for the OAuth 1.0 consumer and token service that 042 signs in with. Sign-in services
// are not rebuilt: this one creates consumers for application tokens (the secret derived from the
// key), trades a user name and
// password of the identity stand-in's user store (xAuth) for an access token with the asked-for
// lifetime, and tells other stand-ins which user signed a request (HMAC-SHA1 checked).
//   GET  /oauth/v1/create_consumer?appToken=T        -> oauth_consumer_secret=S&oauth_consumer_key=K
//   POST /oauth/v1/get_access_token_by_credentials    (x_auth_username, x_auth_password, x_auth_expires)
//        -> oauth_token=T&oauth_token_secret=S&oauth_token_expires_at=<epoch seconds>
using System;
using System.Collections.Specialized;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;

namespace WebServices
{
    public class OAuthService : RestStandIn
    {
        private static readonly DateTime EpochStart = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

        public override string Prefix { get { return "/oauth/"; } }

        protected override string Name { get { return "oauth"; } }

        protected override void Serve(RestCall call)
        {
            if (call.Method == "GET" && call.Path == "v1/create_consumer")
                CreateConsumer(call);
            else if (call.Method == "POST" && call.Path == "v1/get_access_token_by_credentials")
                AccessToken(call);
            else
                NotFound(call);
        }

        protected override void Error(RestCall call, int status, string code, string message)
        {
            Host.Reply(call.Context, status, "text/plain", "oauth_problem=" + code + "&oauth_problem_advice=" + Uri.EscapeDataString(message));
        }

        private void CreateConsumer(RestCall call)
        {
            string appToken = call.Query["appToken"];
            if (string.IsNullOrEmpty(appToken))
            {
                Error(call, 400, "parameter_absent", "appToken is required");
                return;
            }
            string key = "ck" + Guid.NewGuid().ToString("N");
            Host.Reply(call.Context, 200, "text/plain", "oauth_consumer_secret=" + ConsumerSecret(key) + "&oauth_consumer_key=" + key);
        }

        private void AccessToken(RestCall call)
        {
            NameValueCollection form = Form(call.Body);
            NameValueCollection oauth = Header(call);
            if (oauth == null || !SignatureHolds(call, oauth, form, ConsumerSecret(oauth["oauth_consumer_key"]), null))
            {
                Error(call, 401, "signature_invalid", "Unknown consumer or wrong signature");
                return;
            }
            string userName = form["x_auth_username"];
            XElement user = IdentityService.FindUser(call, userName);
            if (user == null || Json.Get(user, "passwordHash") != IdentityService.Hash(form["x_auth_password"]))
            {
                Error(call, 401, "permission_denied", "Wrong user name or password");
                return;
            }

            int seconds;
            long expires = Epoch(DateTime.UtcNow) + (int.TryParse(form["x_auth_expires"], out seconds) ? seconds : 3600);
            string token = "tk" + Guid.NewGuid().ToString("N");
            string secret = Guid.NewGuid().ToString("N");
            call.Save("tokens", token, Json.Object(Json.Str("token", token), Json.Str("secret", secret), Json.Str("consumerKey", oauth["oauth_consumer_key"]),
                Json.Str("userName", userName), Json.Str("realm", oauth["realm"]), Json.Num("expiresAt", expires)));
            Host.Reply(call.Context, 200, "application/x-www-form-urlencoded",
                "oauth_token=" + token + "&oauth_token_secret=" + secret + "&oauth_token_expires_at=" + expires);
        }

        /// <summary>The user whose unexpired access token signed this request, or null.</summary>
        public static string SignedInUser(RestCall call)
        {
            RestCall oauthData = call.WithDataOf("oauth");
            NameValueCollection oauth = Header(call);
            if (oauth == null || oauth["oauth_token"] == null)
                return null;
            XElement token = oauthData.Load("tokens", oauth["oauth_token"]);
            if (token == null || Json.Get(token, "consumerKey") != oauth["oauth_consumer_key"]
                || long.Parse(Json.Get(token, "expiresAt")) <= Epoch(DateTime.UtcNow))
                return null;
            bool form = (call.Context.Request.ContentType ?? "").StartsWith("application/x-www-form-urlencoded");
            return SignatureHolds(call, oauth, form ? Form(call.Body) : new NameValueCollection(), ConsumerSecret(oauth["oauth_consumer_key"]), Json.Get(token, "secret"))
                ? Json.Get(token, "userName") : null;
        }

        /// <summary>A consumer's secret follows from its key, so consumers activated before the data folder was emptied still sign in.</summary>
        private static string ConsumerSecret(string key)
        {
            using (var hmac = new HMACSHA256(Encoding.ASCII.GetBytes("oauth stand-in consumers")))
                return BitConverter.ToString(hmac.ComputeHash(Encoding.UTF8.GetBytes(key ?? ""))).Replace("-", "").Substring(0, 32).ToLowerInvariant();
        }

        private static long Epoch(DateTime time)
        {
            return (long)(time - EpochStart).TotalSeconds;
        }

        /// <summary>The parameters of an "OAuth k="v", ..." Authorization header, or null.</summary>
        private static NameValueCollection Header(RestCall call)
        {
            string header = call.Headers["Authorization"];
            if (header == null || !header.StartsWith("OAuth "))
                return null;
            var parameters = new NameValueCollection();
            foreach (string[] pair in header.Substring(6).Split(',').Select(p => p.Trim().Split(new[] { '=' }, 2)).Where(p => p.Length == 2))
                parameters[pair[0]] = Uri.UnescapeDataString(pair[1].Trim('"'));
            return parameters;
        }

        private static NameValueCollection Form(string body)
        {
            var form = new NameValueCollection();
            foreach (string[] pair in body.Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Split(new[] { '=' }, 2)))
                form.Add(Uri.UnescapeDataString(pair[0].Replace('+', ' ')), pair.Length > 1 ? Uri.UnescapeDataString(pair[1].Replace('+', ' ')) : "");
            return form;
        }

        /// <summary>RFC 5849 HMAC-SHA1: method, URL without query, and the sorted oauth, query and form parameters.</summary>
        private static bool SignatureHolds(RestCall call, NameValueCollection oauth, NameValueCollection form, string consumerSecret, string tokenSecret)
        {
            var parameters = new NameValueCollection(oauth);
            parameters.Add(call.Query);
            parameters.Add(form);
            var pairs = parameters.AllKeys.Where(k => k != null && k != "realm" && k != "oauth_signature")
                .SelectMany(k => parameters.GetValues(k).Select(v => Uri.EscapeDataString(k) + "=" + Uri.EscapeDataString(v)))
                .OrderBy(p => p, StringComparer.Ordinal);
            string baseString = call.Method + "&" + Uri.EscapeDataString(call.Context.Request.Url.GetLeftPart(UriPartial.Path))
                + "&" + Uri.EscapeDataString(string.Join("&", pairs));
            using (var hmac = new HMACSHA1(Encoding.ASCII.GetBytes(Uri.EscapeDataString(consumerSecret) + "&" + Uri.EscapeDataString(tokenSecret ?? ""))))
                return Convert.ToBase64String(hmac.ComputeHash(Encoding.ASCII.GetBytes(baseString))) == oauth["oauth_signature"];
        }
    }
}

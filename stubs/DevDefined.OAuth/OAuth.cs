// Stand-in for DevDefined.OAuth (not served): the OAuth 1.0 consumer calls 042 makes. Headers are
// signed with HMAC-SHA1 over the request method, URL and parameters (RFC 5849); the xAuth
// exchange posts user name, password and the wanted lifetime to the access-token URL and reads
// oauth_token, oauth_token_secret and oauth_token_expires_at (epoch seconds) from the reply.
using System;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using DevDefined.OAuth.Cryptography;
using DevDefined.OAuth.Framework;

namespace DevDefined.OAuth.Framework
{
    public static class SignatureMethod
    {
        public const string HmacSha1 = "HMAC-SHA1";
    }

    public interface IToken
    {
        string Token { get; set; }
        string TokenSecret { get; set; }
        string SessionHandle { get; set; }
        string ConsumerKey { get; set; }
        string ConsumerSecret { get; set; }
        string Realm { get; set; }

        /// <summary>Expiry in epoch seconds, as text.</summary>
        string TokenExpiryDate { get; set; }
    }

    [Serializable]
    public class TokenBase : IToken
    {
        public string Token { get; set; }
        public string TokenSecret { get; set; }
        public string SessionHandle { get; set; }
        public string ConsumerKey { get; set; }
        public string ConsumerSecret { get; set; }
        public string Realm { get; set; }
        public string TokenExpiryDate { get; set; }
    }

    public static class DateTimeUtility
    {
        private static readonly DateTime EpochStart = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

        public static long Epoch(DateTime dateTime)
        {
            return (long)(dateTime.ToUniversalTime() - EpochStart).TotalSeconds;
        }

        /// <summary>The UTC time of epoch seconds given as text; null for no text, "0" or text that isn't a number.</summary>
        public static DateTime? EpochToNullableDateTimeTransformer(string epoch)
        {
            long seconds;
            if (!long.TryParse(epoch, out seconds) || seconds <= 0)
                return null;
            return EpochStart.AddSeconds(seconds);
        }
    }
}

namespace DevDefined.OAuth.Cryptography
{
    public static class HmacSha1Signature
    {
        public static string Escape(string text)
        {
            return Uri.EscapeDataString(text ?? "");
        }

        /// <summary>The signature over method, URL (without query) and all parameters but realm and the signature itself.</summary>
        public static string Sign(string method, string url, NameValueCollection parameters, string consumerSecret, string tokenSecret)
        {
            var pairs = parameters.AllKeys.Where(k => k != "realm" && k != "oauth_signature")
                .SelectMany(k => parameters.GetValues(k).Select(v => Escape(k) + "=" + Escape(v)))
                .OrderBy(p => p, StringComparer.Ordinal);
            string baseString = method.ToUpperInvariant() + "&" + Escape(new Uri(url).GetLeftPart(UriPartial.Path)) + "&" + Escape(string.Join("&", pairs));
            using (var hmac = new HMACSHA1(Encoding.ASCII.GetBytes(Escape(consumerSecret) + "&" + Escape(tokenSecret))))
                return Convert.ToBase64String(hmac.ComputeHash(Encoding.ASCII.GetBytes(baseString)));
        }
    }
}

namespace DevDefined.OAuth.Consumer
{
    public class OAuthConsumerContext
    {
        public string SignatureMethod { get; set; }
        public string ConsumerKey { get; set; }
        public string ConsumerSecret { get; set; }
        public string Realm { get; set; }
    }

    public class OAuthSession
    {
        private readonly OAuthConsumerContext context;
        private readonly string requestUrl;
        private readonly string accessTokenUrl;
        private readonly NameValueCollection requestParameters = new NameValueCollection();

        /// <summary>requestUrl is the resource a header is made for; accessTokenUrl takes the xAuth exchange.</summary>
        public OAuthSession(OAuthConsumerContext consumerContext, string requestUrl, string userAuthorizeUrl, string accessTokenUrl)
        {
            context = consumerContext;
            this.requestUrl = requestUrl;
            this.accessTokenUrl = accessTokenUrl;
        }

        /// <summary>The oauth_ parameters (and realm) every header carries: consumer key, method, version, and after a login the token.</summary>
        public NameValueCollection AuthenticationHeaderParameters { get; set; }

        public static NameValueCollection CreateAuthenticationHeaderParameters(OAuthConsumerContext context)
        {
            var parameters = new NameValueCollection
            {
                { "oauth_consumer_key", context.ConsumerKey },
                { "oauth_signature_method", context.SignatureMethod },
                { "oauth_version", "1.0" }
            };
            if (!string.IsNullOrEmpty(context.Realm))
                parameters.Add("realm", context.Realm);
            return parameters;
        }

        public OAuthSession WithQueryParameters(string query)
        {
            AddEncoded(query.TrimStart('?'));
            return this;
        }

        public OAuthSession WithFormParameters(string form)
        {
            AddEncoded(form);
            return this;
        }

        private void AddEncoded(string text)
        {
            foreach (string[] pair in text.Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Split(new[] { '=' }, 2)))
                requestParameters.Add(Uri.UnescapeDataString(pair[0].Replace('+', ' ')), pair.Length > 1 ? Uri.UnescapeDataString(pair[1].Replace('+', ' ')) : "");
        }

        /// <summary>An "OAuth ..." header for the request; without the access token it is signed with the consumer secret alone.</summary>
        public string GetAuthorizationHeader(string httpMethod, string consumerSecret, string tokenSecret, bool useAccessToken)
        {
            var header = new NameValueCollection(AuthenticationHeaderParameters ?? CreateAuthenticationHeaderParameters(context));
            if (!useAccessToken)
            {
                header.Remove("oauth_token");
                tokenSecret = null;
            }
            return Sign(httpMethod, requestUrl, header, consumerSecret, tokenSecret);
        }

        public IToken GetAccessTokenUsingXAuth(string realm, string userName, string password, string expirySeconds)
        {
            var form = new NameValueCollection
            {
                { "x_auth_mode", "client_auth" },
                { "x_auth_username", userName },
                { "x_auth_password", password },
                { "x_auth_expires", expirySeconds }
            };
            requestParameters.Add(form);
            string authorization = Sign("POST", accessTokenUrl, CreateAuthenticationHeaderParameters(context), context.ConsumerSecret, null);
            byte[] body = Encoding.UTF8.GetBytes(string.Join("&", form.AllKeys.Select(k => HmacSha1Signature.Escape(k) + "=" + HmacSha1Signature.Escape(form[k]))));

            var request = (HttpWebRequest)WebRequest.Create(accessTokenUrl);
            request.Method = "POST";
            request.ContentType = "application/x-www-form-urlencoded";
            request.Headers[HttpRequestHeader.Authorization] = authorization;
            request.ContentLength = body.Length;
            using (Stream stream = request.GetRequestStream())
                stream.Write(body, 0, body.Length);
            var reply = new NameValueCollection();
            using (var response = request.GetResponse())
            using (var reader = new StreamReader(response.GetResponseStream()))
                foreach (string[] pair in reader.ReadToEnd().Split('&').Select(p => p.Split(new[] { '=' }, 2)).Where(p => p.Length == 2))
                    reply[pair[0]] = Uri.UnescapeDataString(pair[1]);

            var token = new TokenBase
            {
                Token = reply["oauth_token"],
                TokenSecret = reply["oauth_token_secret"],
                ConsumerKey = context.ConsumerKey,
                ConsumerSecret = context.ConsumerSecret,
                Realm = realm,
                TokenExpiryDate = reply["oauth_token_expires_at"]
            };
            AuthenticationHeaderParameters = CreateAuthenticationHeaderParameters(context);
            AuthenticationHeaderParameters["oauth_token"] = token.Token;
            return token;
        }

        private string Sign(string method, string url, NameValueCollection header, string consumerSecret, string tokenSecret)
        {
            header["oauth_timestamp"] = DateTimeUtility.Epoch(DateTime.UtcNow).ToString();
            header["oauth_nonce"] = Guid.NewGuid().ToString("N");
            var signed = new NameValueCollection(header);
            signed.Add(requestParameters);
            header["oauth_signature"] = HmacSha1Signature.Sign(method, url, signed, consumerSecret, tokenSecret);
            return "OAuth " + string.Join(", ", header.AllKeys.Select(k => k + "=\"" + HmacSha1Signature.Escape(header[k]) + "\""));
        }
    }
}

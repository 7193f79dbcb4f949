// Stand-in for Spring.NET's Spring.Rest (not served): the HTTP message types that 016, 036 and 042
// use, and the HttpWebRequest-based request and response the REST template sends and reads.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

namespace Spring.Http
{
    public class HttpMethod
    {
        public static readonly HttpMethod GET = new HttpMethod("GET");
        public static readonly HttpMethod POST = new HttpMethod("POST");
        public static readonly HttpMethod PUT = new HttpMethod("PUT");
        public static readonly HttpMethod DELETE = new HttpMethod("DELETE");

        private readonly string name;

        private HttpMethod(string name)
        {
            this.name = name;
        }

        public override string ToString()
        {
            return name;
        }
    }

    /// <summary>A media type such as "application/json; charset=utf-8".</summary>
    public class MediaType
    {
        public static readonly MediaType APPLICATION_JSON = new MediaType("application", "json");
        public static readonly MediaType APPLICATION_XML = new MediaType("application", "xml");
        public static readonly MediaType TEXT_XML = new MediaType("text", "xml");
        public static readonly MediaType APPLICATION_FORM_URLENCODED = new MediaType("application", "x-www-form-urlencoded");

        public MediaType(string type, string subtype, Encoding charSet = null)
        {
            Type = type;
            Subtype = subtype;
            CharSet = charSet;
        }

        public string Type { get; private set; }
        public string Subtype { get; private set; }
        public Encoding CharSet { get; private set; }

        public static MediaType Parse(string text)
        {
            string[] parts = text.Split(';');
            string[] types = parts[0].Trim().Split('/');
            Encoding charSet = null;
            foreach (string[] parameter in parts.Skip(1).Select(p => p.Split('=')))
                if (parameter.Length == 2 && parameter[0].Trim().Equals("charset", StringComparison.OrdinalIgnoreCase))
                    charSet = Encoding.GetEncoding(parameter[1].Trim().Trim('"'));
            return new MediaType(types[0].ToLowerInvariant(), types.Length > 1 ? types[1].ToLowerInvariant() : "*", charSet);
        }

        /// <summary>True when other is this type or fits its wildcards (or the other way round).</summary>
        public bool IsCompatibleWith(MediaType other)
        {
            return (Type == "*" || other.Type == "*" || Type == other.Type)
                && (Subtype == "*" || other.Subtype == "*" || Subtype == other.Subtype);
        }

        public override string ToString()
        {
            return Type + "/" + Subtype + (CharSet == null ? "" : "; charset=" + CharSet.WebName);
        }
    }

    public class HttpHeaders : NameValueCollection
    {
        public MediaType ContentType
        {
            get { string value = Get("Content-Type"); return string.IsNullOrEmpty(value) ? null : MediaType.Parse(value); }
            set { Set("Content-Type", value == null ? null : value.ToString()); }
        }
    }

    public class HttpEntity
    {
        public HttpEntity(object body)
        {
            Body = body;
            Headers = new HttpHeaders();
        }

        public object Body { get; private set; }
        public HttpHeaders Headers { get; private set; }
    }

    public class HttpResponseMessage<T> where T : class
    {
        public HttpResponseMessage(T body, HttpHeaders headers, HttpStatusCode statusCode, string statusDescription)
        {
            Body = body;
            Headers = headers;
            StatusCode = statusCode;
            StatusDescription = statusDescription;
        }

        public T Body { get; private set; }
        public HttpHeaders Headers { get; private set; }
        public HttpStatusCode StatusCode { get; private set; }
        public string StatusDescription { get; private set; }
    }

    public interface IHttpInputMessage
    {
        HttpHeaders Headers { get; }
        Stream Body { get; }
    }

    public interface IHttpOutputMessage
    {
        HttpHeaders Headers { get; }

        /// <summary>Writes the body when the message is sent.</summary>
        Action<Stream> Body { get; set; }
    }

    public static class HttpUtils
    {
        public static string UrlEncode(string text)
        {
            return Uri.EscapeDataString(text);
        }
    }
}

namespace Spring.Http.Client
{
    using Spring.Http.Client.Interceptor;

    public interface IClientHttpResponse : IHttpInputMessage, IDisposable
    {
        HttpStatusCode StatusCode { get; }
        string StatusDescription { get; }
    }

    /// <summary>A request sent through HttpWebRequest. Headers and body are handed over when it is executed.</summary>
    public class WebClientHttpRequest : IHttpOutputMessage, IClientHttpRequestContext
    {
        public WebClientHttpRequest(HttpWebRequest httpWebRequest, HttpMethod method)
        {
            HttpWebRequest = httpWebRequest;
            Method = method;
            Headers = new HttpHeaders();
        }

        public HttpWebRequest HttpWebRequest { get; private set; }
        public HttpMethod Method { get; private set; }
        public Uri Uri { get { return HttpWebRequest.RequestUri; } }
        public HttpHeaders Headers { get; private set; }
        public Action<Stream> Body { get; set; }

        public IClientHttpResponse Execute()
        {
            // The body is written first: a converter may still add headers (Content-Encoding) while writing.
            byte[] body = null;
            if (Body != null)
            {
                var buffer = new MemoryStream();
                Body(buffer);
                body = buffer.ToArray();
            }

            HttpWebRequest.Method = Method.ToString();
            foreach (string name in Headers.AllKeys)
            {
                string value = Headers[name];
                switch (name.ToLowerInvariant())
                {
                    case "content-type": HttpWebRequest.ContentType = value; break;
                    case "accept": HttpWebRequest.Accept = value; break;
                    case "content-length": break;
                    default: HttpWebRequest.Headers[name] = value; break;
                }
            }
            if (body != null)
            {
                if (!HttpWebRequest.SendChunked)
                    HttpWebRequest.ContentLength = body.Length;
                using (Stream stream = HttpWebRequest.GetRequestStream())
                    stream.Write(body, 0, body.Length);
            }

            try
            {
                return new WebClientHttpResponse((HttpWebResponse)HttpWebRequest.GetResponse());
            }
            catch (WebException e) when (e.Status == WebExceptionStatus.ProtocolError && e.Response is HttpWebResponse)
            {
                return new WebClientHttpResponse((HttpWebResponse)e.Response);
            }
        }
    }

    internal class WebClientHttpResponse : IClientHttpResponse
    {
        public WebClientHttpResponse(HttpWebResponse response)
        {
            StatusCode = response.StatusCode;
            StatusDescription = response.StatusDescription;
            Headers = new HttpHeaders();
            Headers.Add(response.Headers);
            var body = new MemoryStream();
            using (response)
            using (Stream stream = response.GetResponseStream())
                stream.CopyTo(body);
            body.Position = 0;
            Body = body;
        }

        public HttpStatusCode StatusCode { get; private set; }
        public string StatusDescription { get; private set; }
        public HttpHeaders Headers { get; private set; }
        public Stream Body { get; private set; }

        public void Dispose()
        {
            Body.Dispose();
        }
    }
}

namespace Spring.Http.Client.Interceptor
{
    /// <summary>Marker of everything that takes part in sending a request.</summary>
    public interface IClientHttpRequestInterceptor
    {
    }

    public interface IClientHttpRequestContext
    {
        Uri Uri { get; }
        HttpMethod Method { get; }
        HttpHeaders Headers { get; }
    }

    /// <summary>Called just before a request is sent, with its URI, method and headers.</summary>
    public interface IClientHttpRequestBeforeInterceptor : IClientHttpRequestInterceptor
    {
        void BeforeExecute(IClientHttpRequestContext request);
    }
}

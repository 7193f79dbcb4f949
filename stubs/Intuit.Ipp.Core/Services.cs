// Stand-in for the Intuit QuickBooks Online SDK's service side: ServiceContext and its configuration,
// OAuth2RequestValidator, DataService (Add, Update, FindById, FindAll), QueryService<T>.ExecuteIdsQuery and
// IdsException. Requests go as JSON to <BaseUrl.Qbo>v3/company/<realm>/<entity> with the bearer token; a fault
// the service answers becomes an IdsException whose InnerException holds the service's error list.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Intuit.Ipp.Core;
using Intuit.Ipp.Data;
using Intuit.Ipp.Exception;
using Intuit.Ipp.Security;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;

namespace Intuit.Ipp.Core.Configuration
{
    public enum SerializationFormat { Xml, Json }
}

namespace Intuit.Ipp.Core
{
    using Intuit.Ipp.Core.Configuration;

    public enum IntuitServicesType { QBO }

    public class ServiceContext
    {
        public ServiceContext(string realmId, IntuitServicesType serviceType, OAuth2RequestValidator requestValidator)
        {
            RealmId = realmId;
            ServiceType = serviceType;
            RequestValidator = requestValidator;
        }

        public string RealmId { get; }
        public IntuitServicesType ServiceType { get; }
        public OAuth2RequestValidator RequestValidator { get; }
        public IppConfiguration IppConfiguration { get; } = new IppConfiguration();
    }

    public class IppConfiguration
    {
        public MessageSettings Message { get; } = new MessageSettings();
        public BaseUrlSettings BaseUrl { get; } = new BaseUrlSettings();
        public LoggerSettings Logger { get; } = new LoggerSettings();
    }

    /// <summary>Only JSON is spoken; the formats are kept as set.</summary>
    public class MessageSettings
    {
        public FormatSetting Request { get; } = new FormatSetting();
        public FormatSetting Response { get; } = new FormatSetting();
    }

    public class FormatSetting
    {
        public SerializationFormat SerializationFormat { get; set; } = SerializationFormat.Json;
    }

    public class BaseUrlSettings
    {
        public string Qbo { get; set; }
    }

    public class LoggerSettings
    {
        public RequestLogSettings RequestLog { get; } = new RequestLogSettings();
    }

    /// <summary>When enabled, each request and response is written to a file in the folder.</summary>
    public class RequestLogSettings
    {
        public bool EnableRequestResponseLogging { get; set; }
        public string ServiceRequestLoggingLocation { get; set; }
    }

    /// <summary>The HTTP exchange with the service, shared by DataService and QueryService.</summary>
    internal static class Channel
    {
        internal static readonly JsonSerializerSettings Settings = new JsonSerializerSettings
        {
            NullValueHandling = NullValueHandling.Ignore,
            DateFormatString = "yyyy-MM-dd",
            Converters = { new StringEnumConverter() }
        };

        internal static JObject Send(ServiceContext context, string method, string path, string body)
        {
            string url = context.IppConfiguration.BaseUrl.Qbo.TrimEnd('/') + "/v3/company/" + context.RealmId + "/" + path;
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Method = method;
            request.Accept = "application/json";
            request.Headers[HttpRequestHeader.Authorization] = "Bearer " + context.RequestValidator.AccessToken;
            Log(context, "request", method + " " + url + Environment.NewLine + body);
            if (body != null)
            {
                request.ContentType = "application/json";
                byte[] bytes = Encoding.UTF8.GetBytes(body);
                using (var stream = request.GetRequestStream())
                    stream.Write(bytes, 0, bytes.Length);
            }
            string text;
            try
            {
                using (var response = (HttpWebResponse)request.GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream()))
                    text = reader.ReadToEnd();
            }
            catch (WebException ex) when (ex.Response != null)
            {
                using (var reader = new StreamReader(ex.Response.GetResponseStream()))
                    text = reader.ReadToEnd();
                Log(context, "response", text);
                throw Fault(text, ex);
            }
            catch (WebException ex)
            {
                throw new IdsException(ex.Message, ex);
            }
            Log(context, "response", text);
            return JObject.Parse(text);
        }

        private static IdsException Fault(string text, WebException ex)
        {
            JObject fault;
            try { fault = (JObject)JObject.Parse(text)["Fault"]; }
            catch (JsonException) { fault = null; }
            if (fault == null)
                return new IdsException(ex.Message, ex);
            var errors = fault["Error"].Select(e => new IdsError((string)e["code"], (string)e["Message"], (string)e["Detail"], (string)e["element"])).ToList();
            string message = (string)fault["type"] + ": " + string.Join("; ", errors.Select(e => e.Message));
            return new IdsException(message, errors, new IdsException(message, errors, ex));
        }

        private static void Log(ServiceContext context, string kind, string text)
        {
            var log = context.IppConfiguration.Logger.RequestLog;
            if (log.EnableRequestResponseLogging && !string.IsNullOrEmpty(log.ServiceRequestLoggingLocation))
                File.WriteAllText(Path.Combine(log.ServiceRequestLoggingLocation, kind + "-" + DateTime.Now.ToString("yyyyMMdd-HHmmss-fffffff") + ".json"), text);
        }

        internal static ReadOnlyCollection<T> Query<T>(ServiceContext context, string query)
        {
            JObject result = Send(context, "GET", "query?query=" + Uri.EscapeDataString(query), null);
            var found = result["QueryResponse"]?[typeof(T).Name] as JArray;
            var list = found == null ? new List<T>() : found.Select(e => e.ToObject<T>(JsonSerializer.Create(Settings))).ToList();
            return new ReadOnlyCollection<T>(list);
        }
    }
}

namespace Intuit.Ipp.Security
{
    public class OAuth2RequestValidator
    {
        public OAuth2RequestValidator(string accessToken)
        {
            AccessToken = accessToken;
        }

        public string AccessToken { get; }
    }
}

namespace Intuit.Ipp.DataService
{
    public class DataService
    {
        private readonly ServiceContext context;

        public DataService(ServiceContext serviceContext)
        {
            context = serviceContext;
        }

        public T Add<T>(T entity) where T : IEntity
        {
            return Post(entity, "");
        }

        public T Update<T>(T entity) where T : IEntity
        {
            return Post(entity, "?operation=update");
        }

        public T FindById<T>(T entity) where T : IEntity
        {
            JObject result = Channel.Send(context, "GET", typeof(T).Name.ToLowerInvariant() + "/" + Uri.EscapeDataString(entity.Id), null);
            return result[typeof(T).Name].ToObject<T>(JsonSerializer.Create(Channel.Settings));
        }

        /// <summary>One page: maxResults entities from the 1-based startPosition on.</summary>
        public ReadOnlyCollection<T> FindAll<T>(T entity, int startPosition, int maxResults) where T : IEntity
        {
            return Channel.Query<T>(context, "SELECT * FROM " + typeof(T).Name + " STARTPOSITION " + startPosition + " MAXRESULTS " + maxResults);
        }

        private T Post<T>(T entity, string operation)
        {
            string body = JsonConvert.SerializeObject(entity, Channel.Settings);
            JObject result = Channel.Send(context, "POST", typeof(T).Name.ToLowerInvariant() + operation, body);
            return result[typeof(T).Name].ToObject<T>(JsonSerializer.Create(Channel.Settings));
        }
    }
}

namespace Intuit.Ipp.QueryFilter
{
    public class QueryService<T>
    {
        private readonly ServiceContext context;

        public QueryService(ServiceContext serviceContext)
        {
            context = serviceContext;
        }

        /// <summary>Runs a query such as SELECT * FROM Customer WHERE DisplayName='x'.</summary>
        public ReadOnlyCollection<T> ExecuteIdsQuery(string idsQuery)
        {
            return Channel.Query<T>(context, idsQuery);
        }
    }
}

namespace Intuit.Ipp.Exception
{
    using System;

    /// <summary>One error of a fault the service answered.</summary>
    public class IdsError
    {
        public IdsError(string errorCode, string message, string detail, string element)
        {
            ErrorCode = errorCode;
            Message = message;
            Detail = detail;
            Element = element;
        }

        public string ErrorCode { get; }
        public string Message { get; }
        public string Detail { get; }
        public string Element { get; }
    }

    public class IdsException : Exception
    {
        public IdsException(string message, Exception innerException) : base(message, innerException)
        {
        }

        public IdsException(string message, List<IdsError> innerExceptions, Exception innerException) : base(message, innerException)
        {
            InnerExceptions = innerExceptions;
        }

        /// <summary>The service's errors; null when the call failed without a fault.</summary>
        public List<IdsError> InnerExceptions { get; }
    }
}

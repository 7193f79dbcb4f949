using System;

namespace PortalService.ServiceModel.Interfaces
{
    /// <summary>
    /// A portal REST route: its template ("{name}" filled from the message's properties) and method.
    /// </summary>
    public interface IHttpContract
    {
        string RouteTemplate { get; }
        string Method { get; }
        bool RequiresAuthorization { get; }
        ContentType MediaType { get; }
    }

    public enum ContentType
    {
        Json,
        UrlEncoded
    }

    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public class HttpContractAttribute : Attribute, IHttpContract
    {
        public HttpContractAttribute(string routeTemplate, string method)
        {
            RouteTemplate = routeTemplate;
            Method = method;
            RequiresAuthorization = true;
            MediaType = ContentType.Json;
        }

        public string RouteTemplate { get; private set; }
        public string Method { get; private set; }
        public bool RequiresAuthorization { get; set; }
        public ContentType MediaType { get; set; }
    }

    public static class HttpMethods
    {
        public const string Get = "GET";
        public const string Put = "PUT";
        public const string Post = "POST";
        public const string Delete = "DELETE";
        public const string Patch = "PATCH";
    }

    public interface IMessage { }
    public interface IGet : IMessage { }
    public interface IGet<T> : IGet { }
    public interface IPost : IMessage { }
    public interface IPost<T> : IPost { }
    public interface IPut : IMessage { }
    public interface IPut<T> : IPut { }
    public interface IPatch : IMessage { }
    public interface IPatch<T> : IPatch { }
    public interface IDelete : IMessage { }
    public interface IDelete<T> : IDelete { }
}

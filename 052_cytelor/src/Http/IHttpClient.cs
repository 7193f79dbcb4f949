using System;
using System.Collections.Generic;
using PortalService.ServiceModel.Interfaces;

namespace cytelor.Http
{
    /// <summary>
    /// Simple, abstracted HTTP request services.
    /// </summary>
    public interface IHttpClient
    {
        #region GET requests
        /// <summary>
        /// Perform a READ operation on the supplied address.
        /// </summary>
        /// <param name="uri">URI resource for request.</param>
        IHttpResponse Get(string uri);

        /// <summary>
        /// Perform a READ operation on the supplied address.
        /// </summary>
        /// <param name="uri">URI resource for request.</param>
        /// <param name="parameters">Request parameters.</param>
        IHttpResponse Get(string uri, UrlEncodedContent parameters);

        /// <summary>
        /// Typed overloads build the URI and body from the request message instead of a raw string.
        /// </summary>
        IHttpResponse Get(IGet request);

        /// <summary>
        /// Deserializes the response body into T.
        /// </summary>
        T Get<T>(IGet<T> request);

        /// <summary>
        /// The OData query narrows or pages the list server-side.
        /// </summary>
        List<T> Get<T>(IGet<List<T>> request, ODataQuery<T> query);
        #endregion GET
        #region POST requests
        /// <summary>
        /// Perform a CREATE operation on the supplied address.
        /// </summary>
        /// <param name="uri">URI resource for request.</param>
        /// <param name="content">Content to send with the request.</param>
        IHttpResponse Post(string uri, IHttpContent content);

        /// <summary>
        /// The body comes from the request message itself.
        /// </summary>
        IHttpResponse Post(IPost request);

        T Post<T>(IPost<T> request);

        /// <summary>
        /// The explicit content is sent as the body, while the request message still supplies the
        /// route.
        /// </summary>
        IHttpResponse Post(IPost request, IHttpContent content);

        /// <summary>
        /// Typed result is deserialized from the response body.
        /// </summary>
        T Post<T>(IPost<T> request, IHttpContent content);
        #endregion POST
        #region PUT requests
        /// <summary>
        /// Perform an UPDATE operation on the supplied address.
        /// </summary>
        /// <param name="uri">URI resource for request.</param>
        /// <param name="content">Content to send with the request.</param>
        IHttpResponse Put(string uri, IHttpContent content);

        /// <summary>
        /// The request message provides route and body.
        /// </summary>
        IHttpResponse Put(IPut request);

        T Put<T>(IPut<T> request);

        /// <summary>
        /// The explicit content is used as the body instead of one built from the message.
        /// </summary>
        IHttpResponse Put(IPut request, IHttpContent content);

        T Put<T>(IPut<T> request, IHttpContent content);
        #endregion PUT
        #region DELETE requests
        /// <summary>
        /// Perform a DELETE operation on the supplied address.
        /// </summary>
        /// <param name="uri">URI resource for request.</param>
        IHttpResponse Delete(string uri);

        /// <summary>
        /// Perform a DELETE operation on the supplied address.
        /// </summary>
        /// <param name="uri">URI resource for request.</param>
        /// <param name="parameters">Request parameters.</param>
        IHttpResponse Delete(string uri, UrlEncodedContent parameters);

        /// <summary>
        /// The route comes from the request message.
        /// </summary>
        IHttpResponse Delete(IDelete request);

        T Delete<T>(IDelete<T> request);

 
        #endregion DELETE
        #region PATCH requests
        /// <summary>
        /// Perform a PATCH operation on the supplied address.
        /// </summary>
        /// <param name="uri">URI resource for request.</param>
        /// <param name="content">Content to send with the request.</param>
        IHttpResponse Patch(string uri, IHttpContent content);

        /// <summary>
        /// Same overload pattern as PUT, with PATCH as the method.
        /// </summary>
        IHttpResponse Patch(IPatch request);

        T Patch<T>(IPatch<T> request);

        /// <summary>
        /// The explicit content is used as the body.
        /// </summary>
        IHttpResponse Patch(IPatch request, IHttpContent content);

        T Patch<T>(IPatch<T> request, IHttpContent content);
        #endregion PATCH
        #region URI
        /// <summary>
        /// Resolves part of the URI.
        /// </summary>
        Uri ResolveUri(Uri relativeOrAbsoluteUri);
        #endregion
    }
}

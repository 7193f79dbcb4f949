/*
 * Declares a synchronous HTTP client for the gateways, with typed Post, Put and Get calls,
 * variants that return the raw response, multipart posts, and downloads into a file or a stream.
 * Every request takes a header dictionary, which callers build first with the auth-header helpers.
 * Timeout is settable on the client.
 */
using System.IO;
using System.Net.Http;
using System.Collections.Generic;
using System.Collections.Specialized;
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway
{
    public interface ISimplerHttpClient
    {
        HttpResponseMessage PostMultiPart(string endpoint, List<BodyPart> bodyParts, IDictionary<string, string> headers);
        /// <summary>
        /// T is the type of the request entity and K is the type the response is read into. The
        /// one-type Post uses T for both.
        /// </summary>
        K Post<T, K>(string endpoint, T entity, IDictionary<string, string> headers);
        T Post<T>(string endpoint, T entity, IDictionary<string, string> headers);
        HttpResponseMessage Post(string endpoint, string entityJson, IDictionary<string, string> headers);
        void getFileFromService(string endpoint, IDictionary<string, string> headers, string filename);
        void getStreamFromService(string endpoint, IDictionary<string, string> headers, Stream stream);
        IDictionary<string, string> getAuthHeaderAsDictionary(string authorizationHeader);
        /// <summary>
        /// Fills the dictionary the caller passes in instead of returning a new one.
        /// </summary>
        void getHeaderFromRawString(string header, IDictionary<string, string> headers);
        TimeSpan Timeout { get; set; }
        T Put<T>(string endpoint, T entity, IDictionary<string, string> headers);
        T Put<T>(string endpoint, NameValueCollection queryParams, T entity, IDictionary<string, string> headers);

        HttpResponseMessage PutAsync<T>(string endpoint, T entity, IDictionary<string, string> headers);
        T Get<T>(string uri, NameValueCollection queryParams, IDictionary<string, string> headers);
        T Get<T>(Uri uri, IDictionary<string, string> headers);
        T Get<T>(string uri, IDictionary<string, string> headers);
        HttpResponseMessage Get(Uri uri, IDictionary<string, string> headers);
        HttpResponseMessage Get(string uri, IDictionary<string, string> headers);
        HttpResponseMessage Delete(string uri, IDictionary<string, string> headers);
        /// <summary>
        /// Needs an appId as well as the authorization string, unlike getAuthHeaderAsDictionary.
        /// </summary>
        IDictionary<string, string> getIntuitStandardAuthHeader(string authorizationHeader, string appId);
        string GetResponseHeader(HttpResponseMessage httpResponse, string headerName);
    }
}

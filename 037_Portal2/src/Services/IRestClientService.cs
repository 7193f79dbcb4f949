/*
 * Declares the HTTP layer. InitializeClientAndTokens takes a client URL, and requests go out with
 * API or admin authorization, optionally with body data. File uploads return an
 * HttpResponseMessage and stream uploads a RestSharp IRestResponse, and downloads also come back
 * as an HttpResponseMessage.
 */
using NLog;
using PortalServiceModel.ViewModels;
using RestSharp;
using System.IO;
using System.Net.Http;

namespace Portal2.Services
{
    public interface IRestClientService 
    {
        void InitializeClientAndTokens(string clientURL);
        bool IsAPITokenAuthenticated();
        IRestResponse SendRequestWithAPIAuthorization(string url, Method method, object requestData = null);
        HttpResponseMessage SendRequestWithFileAndAPIAuthorization(string url, Method method, object requestData, FileInfo file);
        IRestResponse SendRequestWithFileStreamAndAPIAuthorization(string url, Method method, object requestData, Stream fileStream, string fileName);
        HttpResponseMessage DownloadDataWithAPIAuthorization(string url);
        IRestResponse SendRequestWithAdminAuthorization(string url, Method method, object requestData);
    }
}

using System;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using Portal2.Tokens;
using PortalServiceModel.ViewModels;
using RestSharp;

namespace Portal2.Services
{
    /// <summary>
    /// Sends every portal request with the bearer token of its kind: JSON bodies through RestSharp, file uploads
    /// and downloads through HttpClient. The API token comes from logging in with the firm's APICreds, the admin
    /// token from logging in with the admin account of the registry (Portal2AdminEmail, Portal2AdminPassword).
    /// A failed login gives no token, so the request goes out unauthorized and the portal refuses it.
    /// </summary>
    public class RestClientService : IRestClientService
    {
        private const string authURLPrefix = "/auth";
        private static readonly HttpClient httpClient = new HttpClient();
        private readonly ILog logger;
        private readonly ITokenService tokenService;
        private readonly Func<APICreds> apiCredsFactory;
        private string clientURL;
        private RestClient client;

        public RestClientService(ILoggerFactoryAdapter loggerFactory, ITokenService tokenService, Func<APICreds> apiCredsFactory)
        {
            logger = loggerFactory.GetLogger(GetType().Name);
            this.tokenService = tokenService;
            this.apiCredsFactory = apiCredsFactory;
        }

        public void InitializeClientAndTokens(string clientURL)
        {
            this.clientURL = clientURL.TrimEnd('/');
            client = new RestClient(this.clientURL);
            tokenService.SetTokenMethod(TokenType.APIToken, () => Login("apitoken", apiCredsFactory()));
            tokenService.SetTokenMethod(TokenType.AdminToken, () => Login("admintoken", new AdminCreds
            {
                Email = RegistrySettings.GetRegistryValue("Portal2AdminEmail", string.Empty),
                Password = RegistrySettings.GetRegistryValue("Portal2AdminPassword", string.Empty)
            }));
        }

        private TokenItem Login(string route, object creds)
        {
            IRestResponse response = Execute(NewRequest($"{authURLPrefix}/{route}", Method.POST, creds));
            if (response.StatusCode != HttpStatusCode.OK)
            {
                logger.Debug($"Login to {route} failed with status {response.StatusCode}: {response.StatusDescription}", response.ErrorException);
                return null;
            }
            LoginResponse login = JsonConvert.DeserializeObject<LoginResponse>(response.Content);
            return new TokenItem { Token = login.Token, Expiration = login.Expiration };
        }

        public bool IsAPITokenAuthenticated()
        {
            return !string.IsNullOrEmpty(tokenService.GetToken(TokenType.APIToken));
        }

        public IRestResponse SendRequestWithAPIAuthorization(string url, Method method, object requestData = null)
        {
            return Execute(NewRequest(url, method, requestData), TokenType.APIToken);
        }

        public IRestResponse SendRequestWithAdminAuthorization(string url, Method method, object requestData)
        {
            return Execute(NewRequest(url, method, requestData), TokenType.AdminToken);
        }

        /// <summary>A multipart form: the request data as JSON in "data", the file in "file".</summary>
        public IRestResponse SendRequestWithFileStreamAndAPIAuthorization(string url, Method method, object requestData, Stream fileStream, string fileName)
        {
            RestRequest request = NewRequest(url, method, null);
            request.AlwaysMultipartFormData = true;
            request.AddParameter("data", JsonConvert.SerializeObject(requestData));
            using (var buffer = new MemoryStream())
            {
                fileStream.CopyTo(buffer);
                request.AddFile("file", buffer.ToArray(), Path.GetFileName(fileName));
            }
            return Execute(request, TokenType.APIToken);
        }

        /// <summary>The same form as SendRequestWithFileStreamAndAPIAuthorization, with the file read from disk.</summary>
        public HttpResponseMessage SendRequestWithFileAndAPIAuthorization(string url, Method method, object requestData, FileInfo file)
        {
            using (var content = new MultipartFormDataContent())
            {
                content.Add(new StringContent(JsonConvert.SerializeObject(requestData)), "data");
                content.Add(new ByteArrayContent(File.ReadAllBytes(file.FullName)), "file", file.Name);
                return Send(new HttpRequestMessage(new HttpMethod(method.ToString()), clientURL + url) { Content = content });
            }
        }

        public HttpResponseMessage DownloadDataWithAPIAuthorization(string url)
        {
            return Send(new HttpRequestMessage(HttpMethod.Get, clientURL + url));
        }

        private static RestRequest NewRequest(string url, Method method, object requestData)
        {
            var request = new RestRequest(url, method);
            if (requestData != null)
            {
                request.AddParameter("application/json", JsonConvert.SerializeObject(requestData), ParameterType.RequestBody);
            }
            return request;
        }

        private IRestResponse Execute(RestRequest request, TokenType? tokenType = null)
        {
            if (tokenType.HasValue)
            {
                request.AddHeader("Authorization", "Bearer " + tokenService.GetToken(tokenType.Value));
            }
            IRestResponse response = client.Execute(request);
            logger.Info($"{request.Method} {client.BuildUri(request).PathAndQuery}: {(int)response.StatusCode} {response.StatusDescription}");
            return response;
        }

        private HttpResponseMessage Send(HttpRequestMessage message)
        {
            message.Headers.Authorization = new AuthenticationHeaderValue("Bearer", tokenService.GetToken(TokenType.APIToken));
            HttpResponseMessage response = httpClient.SendAsync(message).Result;
            logger.Info($"{message.Method} {message.RequestUri.PathAndQuery}: {(int)response.StatusCode} {response.ReasonPhrase}");
            return response;
        }
    }
}

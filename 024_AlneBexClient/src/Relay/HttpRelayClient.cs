/*
 * Sends REST requests through an Azure Relay HTTP endpoint. The request's route attribute and the
 * relay namespace together form an https service URI. Each request carries a SharedAccessSignature
 * Authorization header taken from the relay resources. Initialize must supply those resources
 * before any request runs, and both overrides authenticate them first when needed.
 */
namespace AlneBex.Client.Relay
{
    using System;
    using System.Linq;
    using System.Net.Http.Headers;
    using System.Reflection;
    using System.Threading.Tasks;

    using Azure;
    using Extensions;
    using Http;
    using Microsoft.ServiceBus;
    using ServiceModel.Http.Requests;


    public class HttpRelayClient : HttpService, IHttpRelayClient
    {
        /// <summary>
        /// Set only by Initialize, so GetHeaders and GetUri need Initialize to have been called
        /// first.
        /// </summary>
        private IAzureResources azureResources;

        public HttpRelayClient(){}

        public void Initialize(IAzureResources azureResources)
        {
            this.azureResources = azureResources;
        }

        /// <summary>
        /// Reads the token of the first relay resource as is, and unlike the overrides it does not
        /// authenticate first.
        /// </summary>
        protected string GetAuthenticationHeader()
        {
            return this.azureResources.RelayResources.FirstOrDefault().Token.TokenString;
        }

        /// <summary>
        /// Adds the base headers, authenticates if needed, then uses the token of the resource
        /// picked by HttpRelay().
        /// </summary>
        protected override async Task GetHeaders<TResponse>(HttpRequestHeaders headers)
        {
            await base.GetHeaders<TResponse>(headers);
            if (!this.azureResources.IsAuthenticated)
            {
                await azureResources.AuthenticateAsync();
            }

            string token = this.azureResources.RelayResources.HttpRelay().Token.TokenString;
            // A token that already begins with the scheme word and a space loses that prefix, so
            // the header does not repeat the scheme.
            if (token.StartsWith("SharedAccessSignature "))
            {
                token = token.Substring("SharedAccessSignature ".Length);
            }
            headers.Authorization = new AuthenticationHeaderValue("SharedAccessSignature", token);
        }

        /// <summary>
        /// Looks for RequestRouteAttribute on the request type, then on the first interface that
        /// carries it, and throws InvalidOperationException if neither has one.
        /// </summary>
        protected override async Task<Uri> GetUri(IRestRequest request)
        {
            var route = request.GetType().GetCustomAttribute<RequestRouteAttribute>();
            if (route == null)
            {
                var t = request.GetType().GetInterfaces()
                               .Where(x => x.GetCustomAttribute<RequestRouteAttribute>() != null).FirstOrDefault();

                if (t == null) throw new InvalidOperationException("Could not locate resource uri.");

                route = t.GetCustomAttribute<RequestRouteAttribute>();
            }

            // Authenticates before the namespace and relay resources below are read.
            if (!this.azureResources.IsAuthenticated)
            {
                await azureResources.AuthenticateAsync();
            }
            var queryString = InjectProperties(request, route);
            // The path combines the first relay resource's name with the query string that
            // InjectProperties built from the request and its route.
            return ServiceBusEnvironment.CreateServiceUri(
                "https",
                this.azureResources.RelayNamespace,
                RequestRouteAttribute.Combine(
                    this.azureResources.RelayResources.FirstOrDefault()?.ResourceName, 
                    queryString));
        }
    }
}

using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;
using System.Threading.Tasks;
using AlneBex.Client.Azure;
using AlneBex.Client.Http;
using AlneBex.Client.Relay;
using AlneBex.ServiceModel.Authentication;
using AlneBex.ServiceModel.Azure;
using AlneBex.ServiceModel.Http.Requests;
using AlneBex.ServiceModel.Http.Requests.OTAPI.ToDo;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;
using Xunit;

/// <summary>024's REST client: the request's route with its placeholders filled, and an OData query as $filter.</summary>
public class HttpServiceTests
{
    [Fact]
    public void RouteIsFilledAndQueryBecomesFilter()
    {
        int port = WebServices.Host.FreePort();
        var seen = new List<string>();
        using (var listener = new HttpListener())
        {
            listener.Prefixes.Add($"http://127.0.0.1:{port}/");
            listener.Start();
            Task.Run(() =>
            {
                while (true)
                {
                    var context = listener.GetContext();
                    lock (seen) seen.Add(context.Request.HttpMethod + " " + context.Request.RawUrl);
                    WebServices.Host.Reply(context, 200, "application/json", context.Request.HttpMethod == "GET" ? "[]" : "{}");
                }
            });

            var token = new AuthToken { TokenString = "SharedAccessSignature sig", ExpiresAtUtc = DateTime.UtcNow.AddHours(1) };
            var client = new HttpRelayClient();
            client.Initialize(new AzureResources(null)
            {
                RelayNamespace = "127.0.0.1:" + port,
                RelayResources = new List<AzureRelayResource> { new AzureRelayResource { ResourceName = "relay", Token = token } },
                HybridConnectionResources = new List<AzureRelayResource>(),
                ServiceBusResources = new List<AzureServiceBusResource>()
            });

            client.DeleteAsync(new DeleteToDoDetailsRequest { ToDoId = 42 }).Wait();
            client.GetAsync(new GetToDoDetailsRequest(), new ODataQuery<ToDoModel>().Where(x => x.ContactId == 7 && x.FileAs != null)).Wait();
        }

        Assert.Equal("DELETE /relay/otapi/todos/42", seen[0]);
        Assert.Equal("GET /relay/otapi/todos?$filter=((ContactId%20eq%207)%20and%20(FileAs%20ne%20null))", seen[1]);
    }

    [RequestRoute("/otapi/rate")]
    public class GetRateRequest : IGet<double> { }

    [RequestRoute("/otapi/amount")]
    public class GetAmountRequest : IGet<decimal> { }

    [Fact]
    public void NumberRepliesAreReadAlikeUnderACommaCulture()
    {
        int port = WebServices.Host.FreePort();
        using (var listener = new HttpListener())
        {
            listener.Prefixes.Add($"http://127.0.0.1:{port}/");
            listener.Start();
            Task.Run(() =>
            {
                while (true)
                {
                    var context = listener.GetContext();
                    WebServices.Host.Reply(context, 200, "application/json", "2.5");
                }
            });

            var token = new AuthToken { TokenString = "SharedAccessSignature sig", ExpiresAtUtc = DateTime.UtcNow.AddHours(1) };
            var client = new HttpRelayClient();
            client.Initialize(new AzureResources(null)
            {
                RelayNamespace = "127.0.0.1:" + port,
                RelayResources = new List<AzureRelayResource> { new AzureRelayResource { ResourceName = "relay", Token = token } },
                HybridConnectionResources = new List<AzureRelayResource>(),
                ServiceBusResources = new List<AzureServiceBusResource>()
            });

            var culture = CultureInfo.CurrentCulture;
            var defaultCulture = CultureInfo.DefaultThreadCurrentCulture;
            CultureInfo.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture = new CultureInfo("de-DE");
            try
            {
                Assert.Equal(2.5, client.GetAsync(new GetRateRequest()).Result);
                Assert.Equal(2.5m, client.GetAsync(new GetAmountRequest()).Result);
            }
            finally
            {
                CultureInfo.CurrentCulture = culture;
                CultureInfo.DefaultThreadCurrentCulture = defaultCulture;
            }
        }
    }

    [Fact]
    public void FilterWritesStringMethodsAndMemberPathsWithTheirValues()
    {
        string name = "Ja";
        var query = new ODataQuery<ToDoModel>().Where(x => x.FileAs.StartsWith(name) && x.Subject.Contains("K-1") && x.PhoneNumber.Number != null);
        Assert.Equal("$filter=((startswith(FileAs, 'Ja') and substringof('K-1', Subject)) and (PhoneNumber/Number ne null))", query.ToString());
    }

    [Fact]
    public void FilterKeepsANegation()
    {
        var query = new ODataQuery<ToDoModel>().Where(x => !x.Completed && !(x.ContactId == 7));
        Assert.Equal("$filter=(not Completed and not (ContactId eq 7))", query.ToString());
    }
}

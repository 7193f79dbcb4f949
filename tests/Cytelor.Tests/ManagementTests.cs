using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using cytelor.ManagementContract;
using ServiceRegistryHelper;
using Xunit;

/// <summary>The management service (net.tcp 127.0.0.1:9011) as the admin window (053) uses it through 018's client.</summary>
[Collection("Cytelor")]
public class ManagementTests
{
    private readonly CytelorSystem system;

    public ManagementTests(CytelorSystem system)
    {
        this.system = system;
    }

    private class Callback : IManagementCallback
    {
        public readonly List<string> Lines = new List<string>();

        public void Log(string message, string error) { lock (Lines) Lines.Add(message); }

        public void StatusChanged(string ConfigName, ConfigStatus status) { lock (Lines) Lines.Add(ConfigName + " " + status); }

        public bool Has(string line) { lock (Lines) return Lines.Any(x => x.Contains(line)); }

        public int Count(string line) { lock (Lines) return Lines.Count(x => x == line); }
    }

    [Fact]
    public void Configurations_AreListedAddedAndRemoved_AndAStartedCompanyPushesItsStatus()
    {
        // On a thread of its own: Mono's WCF client leaves an ambient transaction on the calling thread,
        // which the other tests' SQL must not meet.
        System.Exception failure = null;
        var thread = new System.Threading.Thread(() => { try { Manage(); } catch (System.Exception ex) { failure = ex; } });
        thread.Start();
        thread.Join();
        if (failure != null) System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw();
    }

    [Fact]
    public void StatusesReportedAtTheSameTime_AreAllKept()
    {
        // Workers report their statuses over IPC at the same time, each on a thread of its own.
        var names = Enumerable.Range(0, 2000).Select(i => "parallel" + i).ToList();
        System.Threading.Tasks.Parallel.ForEach(names, name => new cytelor.Server.ChildRole.ExtendedChildToParentIpc().UpdateChildStatus(name, ConfigStatus.Stopped));
        Assert.All(names, name => Assert.Equal(ConfigStatus.Stopped, cytelor.Server.cytelorStartUp.GetConfigStatus(name)));
        names.ForEach(cytelor.Server.cytelorStartUp.RemoveConfigStatus);
    }

    private void Manage()
    {
        var callback = new Callback();
        var client = new ManagementServiceClient(new InstanceContext(callback), new NetTcpBinding(SecurityMode.Transport),
            new EndpointAddress(WCFUris.ManagementServiceURI("127.0.0.1")));
        try
        {
            Assert.True(client.Subscribe());
            var running = client.GetSqlConfigurations().Result.Single(x => x.Display == "pelrinor");
            Assert.Equal("PelriNorPro", running.Database);
            Assert.Equal(ConfigStatus.ConnectionsEstablished, running.Status);

            client.UpdateOrAddSqlConfig(new SQLConfig { Display = "Spare", Server = "127.0.0.1", Instance = "DORMETROSYSTEMS," + system.SqlPort, Database = "NoSuchCatalog", User = "sa", Password = "sa", Endpoint = system.Web.BaseUrl }).Wait();
            Assert.Contains(client.GetSqlConfigurations().Result, x => x.Display == "spare" && x.Database == "NoSuchCatalog");

            // The new company's worker starts and fails on its missing catalog: each step comes back to the subscriber.
            client.StartSpecificServiceName("spare").Wait();
            system.WaitFor(() => callback.Has("spare StartingChildProcess") && callback.Has("spare Error_Stopping"), "the spare company's status");
            Assert.True(callback.Has("Creating Server For spare"));
            Assert.Equal(ConfigStatus.Error_Stopping, client.GetConfigStatus("spare"));

            client.DeleteConfig("spare").Wait();
            Assert.DoesNotContain(client.GetSqlConfigurations().Result, x => x.Display == "spare");
            Assert.Equal(ConfigStatus.ConnectionsEstablished, client.GetConfigStatus("pelrinor"));

            // A restart stops the worker, which exits (Stopped twice: its own report, then the host's on its
            // exit code 0) also after its API has answered, and starts it again.
            using (var web = new System.Net.WebClient())
            {
                web.Headers["Application-Role"] = "staff";
                web.Headers["Application-User"] = "1";
                web.Headers["Application-Scope"] = "*";
                web.Headers["Accept"] = "application/json";
                web.DownloadString(system.ApiUrl + "staff");
            }
            client.RestartService();
            system.WaitFor(() => callback.Count("pelrinor Stopped") == 2 && client.GetConfigStatus("pelrinor") == ConfigStatus.ConnectionsEstablished, "the company to restart");
            client.Unsubscribe();
        }
        finally
        {
            client.Abort();
        }
    }
}

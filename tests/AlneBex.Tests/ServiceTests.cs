using System;
using System.Collections.Concurrent;
using System.IO;
using System.Linq;
using AlneBex.Client.Initialization;
using AlneBex.Client.Relay;
using AlneBex.Client.Transport;
using AlneBex.ServiceModel.Http.Requests;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.ToClient;
using Xunit;

/// <summary>020 as mono-service runs it, with the modules of its folder, over the stand-ins.</summary>
[Collection("AlneBexService")]
public class ServiceTests
{
    private readonly AlneBexServiceHost host;

    public ServiceTests(AlneBexServiceHost host)
    {
        this.host = host;
    }

    [Fact]
    public void StartsAuthenticatedWithTheModulesOfItsFolderAndLogs()
    {
        // The relay answers at the address the authentication server gave the company.
        host.Main.Get("whoami/");
        Assert.Contains("initialized", File.ReadAllText(host.Main.ModuleLog));
        var log = Path.Combine(Path.GetTempPath(), "PelriNor", "IXTEVEX_Logs", "AlneBex.Service.txt");
        Assert.Contains(File.ReadAllLines(log), line => line.Contains("[SERVICE] Starting IXTEVEX...")
            && DateTime.Parse(line.Substring(0, 24), System.Globalization.CultureInfo.InvariantCulture) >= host.Main.Launched.AddSeconds(-1));
    }

    [Fact]
    public void WhoAmIAnswersTheCompanyNameFromTheDatabase()
    {
        Assert.Equal("\"Sample Company\"", host.Main.Get("whoami/"));
    }

    [Fact]
    public void KillFromAnotherInstanceStopsTheService()
    {
        var service = host.Start("Kill Test Company");
        service.Get("whoami/");     // started, and its own kill posts left it running
        Assert.False(service.HasExited);

        // What another instance sends when it starts listening on the relay.
        var other = new HttpRelayClient();
        other.Initialize(AlneBexServiceHost.Resources(service.Company));
        try { other.PostAsync<string>(new KillRequest { Initiator = Guid.NewGuid() }).Wait(); }
        catch (AggregateException) { }   // the service may close the relay before it answers

        // Under mono-service, ServiceBase.Stop runs OnStop itself: the channels and the modules stop.
        var deadline = DateTime.Now.AddSeconds(30);
        while (!File.ReadAllText(service.ModuleLog).Contains("uninitialized") && DateTime.Now < deadline)
            System.Threading.Thread.Sleep(200);
        Assert.Equal(new[] { "initialized", "uninitialized" }, File.ReadAllLines(service.ModuleLog));
    }

    [Fact]
    public void StopsCleanlyStoppingItsModules()
    {
        var service = host.Start("Stop Test Company");
        service.Get("whoami/");

        service.Terminate();

        Assert.True(service.WaitForExit(30000));
        Assert.Equal(new[] { "initialized", "uninitialized" }, File.ReadAllLines(service.ModuleLog));
    }

    [Fact]
    public void TransportClientsTalkThroughTheHub()
    {
        host.Main.Get("whoami/");
        var velvinix = Connect(TransportClientType.VELVINIX, out var toVelvinix);
        try
        {
            Assert.Equal(TransportMessageLabels.ToClient.ConnectedClients, Next(toVelvinix, 1).MessageLabel);
            var omx = Connect(TransportClientType.OMX, out var toOmx);
            using (omx)
            {
                var clients = (TransportMessage<TransportConnectedClients>)Next(toOmx, 2);
                Assert.Contains(clients.Message.Clients, c => c.ClientIdentifier == velvinix.ClientIdentifier);
                var joined = (TransportMessage<TransportClientConnected>)Next(toVelvinix, 3);
                Assert.Equal(omx.ClientIdentifier, joined.Message.ClientAck.ClientIdentifier);

                velvinix.EnqueueMessage(new TransportMessage { MessageLabel = "PING", To = TransportClientType.IXTEVEXBackend });
                Assert.Equal("PONG", Next(toVelvinix, 4).MessageLabel);

                velvinix.EnqueueMessage(new TransportMessage<TestIXTEVEXConnectionMessage>
                {
                    To = TransportClientType.IXTEVEXBackend,
                    RespondBackTo = velvinix.ClientIdentifier,
                    Message = new TestIXTEVEXConnectionMessage()
                });
                Assert.Equal(TransportMessageLabels.ToClient.ClientConnected, Next(toVelvinix, 5).MessageLabel);

                velvinix.EnqueueMessage(new TransportMessage<IXTEVEXErrorMessage> { To = TransportClientType.OMX, Message = new IXTEVEXErrorMessage { Message = "hello" } });
                Assert.Equal("hello", ((TransportMessage<IXTEVEXErrorMessage>)Next(toOmx, 6)).Message.Message);
            }

            var left = (TransportMessage<TransportClientDisconnected>)Next(toVelvinix, 7);
            Assert.Equal(TransportClientType.OMX, left.Message.ClientAck.ClientType);
        }
        finally
        {
            velvinix.Dispose();
        }
    }

    [Fact]
    public void HubPassesOnlyTransportMessagesAndKeepsRunning()
    {
        host.Main.Get("whoami/");
        using (var velvinix = Connect(TransportClientType.VELVINIX, out var toVelvinix))
        using (var omx = Connect(TransportClientType.OMX, out var toOmx))
        {
            Next(toVelvinix, 1);
            Next(toOmx, 2);

            // A framework type that is no transport message, sent on to the other client.
            velvinix.EnqueueMessage(new TransportMessage<Version> { To = TransportClientType.OMX, Message = new Version(1, 2) });
            System.Threading.Thread.Sleep(3000);
            omx.EnqueueMessage(new TransportMessage { MessageLabel = "PING", To = TransportClientType.IXTEVEXBackend });

            TransportMessage message;
            var received = new System.Collections.Generic.List<TransportMessage>();
            while (toOmx.TryTake(out message, TimeSpan.FromSeconds(5))) received.Add(message);
            Assert.Contains(received, m => m.MessageLabel == "PONG");
            Assert.DoesNotContain(received, m => m is TransportMessage<Version>);
        }
    }

    private static ITransportClient Connect(TransportClientType type, out BlockingCollection<TransportMessage> received)
    {
        var inbox = received = new BlockingCollection<TransportMessage>();
        var client = HybridInitializer.CreateTransportForVELVINIX(type, AlneBexServiceHost.Company, AlneBexServiceHost.CId, "AlneBex.Tests", "1.0");
        client.OnMessageReceived += (s, e) => inbox.Add(e.Message);
        return client;
    }

    private static TransportMessage Next(BlockingCollection<TransportMessage> inbox, int step)
    {
        Assert.True(inbox.TryTake(out var message, TimeSpan.FromSeconds(15)), "no message came at step " + step);
        return message;
    }
}

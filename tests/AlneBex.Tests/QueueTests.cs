using System;
using System.Collections.Concurrent;
using AlneBex.Client.Queue;
using Microsoft.ServiceBus;
using Microsoft.ServiceBus.Messaging;
using Ninject;
using Xunit;

/// <summary>024's queue pump on the company's queue, as 020 runs it.</summary>
[Collection("AlneBexService")]
public class QueueTests
{
    private class Handler : IBrokeredMessageHandler
    {
        public readonly BlockingCollection<string> Handled = new BlockingCollection<string>();

        public bool Handle(BrokeredWrapper message)
        {
            if (message.Label != "greeting") return false;
            Handled.Add(message.Body);
            return true;
        }
    }

    public QueueTests(AlneBexServiceHost host)
    {
    }

    [Fact]
    public void QueuedMessageIsPumpedToTheHandlerAndCompleted()
    {
        var resources = AlneBexServiceHost.Resources("Queue Test Company");
        var kernel = new StandardKernel();
        kernel.Load(typeof(IServiceBusQueue).Assembly);
        AlneBex.Bootstrapper.AlneBexBootstrapper.ConfigureLogger(kernel);
        var queue = kernel.Get<IServiceBusQueue>();
        var handler = new Handler();
        queue.Initialize(resources);
        queue.Register(handler);
        queue.SendAsync(new BrokeredMessage("hello") { Label = "greeting" }).Wait();

        queue.Start();
        try
        {
            Assert.True(handler.Handled.TryTake(out var body, TimeSpan.FromSeconds(20)));
            Assert.Equal("hello", body);
        }
        finally
        {
            queue.Stop();
        }

        var resource = resources.ServiceBusResources[0];
        var left = MessagingFactory.Create(ServiceBusEnvironment.CreateServiceUri("sb", resources.ServiceBusNamespace, ""),
            TokenProvider.CreateSharedAccessSignatureTokenProvider(resource.Token.TokenString)).CreateQueueClient(resource.ResourceName);
        Assert.Null(left.Receive(TimeSpan.Zero));
    }
}

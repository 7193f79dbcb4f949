/*
 * Declares a transport listener that is set up from Azure resources, started with Listen and
 * stopped with Stop. It accepts message handlers, exposes a MessageReceived event and inherits
 * EnqueueMessage from ITransportQueue.
 */
using System;
using System.Collections.Generic;
using Microsoft.Azure.Relay;
using AlneBex.Client.Azure;
using AlneBex.ServiceModel.Transport;

namespace AlneBex.Client.Transport
{
    public interface ITransportListener : ITransportQueue
    {
        bool IsRunning { get; }

        event EventHandler<TransportMessageReceivedEventArgs> MessageReceived;

        void Initialize(IAzureResources azureResources);

        void Listen();

        void Register(ITransportMessageHandler handler);

        void Register(IEnumerable<ITransportMessageHandler> handlers);

        void Stop();
    }
}

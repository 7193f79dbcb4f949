namespace AlneBex.Client.Transport
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Runtime.Serialization.Formatters.Binary;
    using System.Threading;

    using Azure;

    using Common.Logging;

    using Extensions;

    using Microsoft.Azure.Relay;
    using Microsoft.ServiceBus;

    using ServiceModel.Transport;
    using ServiceModel.Transport.ToService;

    /// <summary>
    /// Client side of the transport hub: connects to one of the company's hybrid connections,
    /// introduces itself with a TransportAck and, once the hub answers with the connected-clients
    /// list, is Connected: it then sends what was enqueued and hands every message it receives to
    /// OnMessageReceived and the registered handlers. A lost connection is retried every few
    /// seconds until Dispose.
    /// </summary>
    public class TransportClient : ITransportClient
    {
        private static readonly TimeSpan RetryDelay = TimeSpan.FromSeconds(5);
        private readonly BinaryFormatter formatter = new BinaryFormatter();
        private readonly Func<ITransportConnection> transportConnectionFactory;
        private readonly ILog logger;
        private readonly List<ITransportMessageHandler> handlers = new List<ITransportMessageHandler>();
        private readonly Queue<TransportMessage> pending = new Queue<TransportMessage>();
        private readonly object sync = new object();
        private IAzureResources azureResources;
        private TransportAck acknowledgement;
        private ITransportConnection connection;
        private Thread pump;
        private volatile bool disposed;

        public TransportClient(Func<ITransportConnection> transportConnectionFactory, ILoggerFactoryAdapter loggerFactory)
        {
            this.transportConnectionFactory = transportConnectionFactory;
            logger = loggerFactory.GetLogger(GetType());
            ClientIdentifier = Guid.NewGuid();
        }

        public bool Connected => State == TransportClientState.Connected;

        public TransportClientState State { get; private set; }

        public Guid ClientIdentifier { get; }

        public event EventHandler<TransportClientConnectedEventArgs> OnConnect;
        public event EventHandler<TransportClientConnectFailedEventArgs> OnConnectFailed;
        public event EventHandler<TransportClientConnectingEventArgs> OnConnecting;
        public event EventHandler<TransportClientDisconnectedEventArgs> OnDisconnected;
        public event EventHandler<TransportMessageReceivedEventArgs> OnMessageReceived;

        public void Initialize(IAzureResources azureResources, TransportClientType clientType, string applicationName, string applicationVersion)
        {
            this.azureResources = azureResources;
            acknowledgement = new TransportAck
            {
                ApplicationName = applicationName,
                ApplicationVersion = applicationVersion,
                ClientType = clientType,
                ClientIdentifier = ClientIdentifier
            };
            pump = new Thread(Pump) { IsBackground = true, Name = "TransportClient" };
            pump.Start();
        }

        public void Register(ITransportMessageHandler handler)
        {
            lock (sync) handlers.Add(handler);
        }

        public void Register(IEnumerable<ITransportMessageHandler> handlers)
        {
            lock (sync) this.handlers.AddRange(handlers);
        }

        public void EnqueueMessage(TransportMessage message)
        {
            lock (sync) pending.Enqueue(message);
        }

        private void Pump()
        {
            while (!disposed)
            {
                if (connection == null || !connection.Connected)
                {
                    if (connection != null)
                    {
                        connection.Dispose();
                        connection = null;
                        State = TransportClientState.Disconnected;
                        OnDisconnected?.Invoke(this, new TransportClientDisconnectedEventArgs());
                    }

                    if (!Connect())
                    {
                        Thread.Sleep(RetryDelay);
                        continue;
                    }
                }

                connection.Read();
                while (connection.HasUnreadPackets)
                {
                    Handle(connection.Dequeue().Bytes);
                }

                if (Connected)
                {
                    lock (sync)
                    {
                        while (pending.Count > 0) connection.Enqueue(pending.Dequeue());
                    }
                }

                connection.Write();
                Thread.Sleep(50);
            }
        }

        private bool Connect()
        {
            State = TransportClientState.Connecting;
            OnConnecting?.Invoke(this, new TransportClientConnectingEventArgs());
            try
            {
                if (!azureResources.IsAuthenticated)
                {
                    azureResources.AuthenticateAsync().GetAwaiter().GetResult();
                }

                var resource = azureResources.HybridConnectionResources.RandomHybridConnection();
                var client = new HybridConnectionClient(
                    ServiceBusEnvironment.CreateServiceUri("sb", azureResources.RelayNamespace, resource.ResourceName),
                    Microsoft.Azure.Relay.TokenProvider.CreateSharedAccessSignatureTokenProvider(resource.Token.TokenString));
                var stream = client.CreateConnectionAsync().GetAwaiter().GetResult();

                connection = transportConnectionFactory();
                connection.Initialize(stream);
                connection.Enqueue(new TransportMessage<TransportAck> { Message = acknowledgement });
                connection.Write();
                return true;
            }
            catch (Exception ex)
            {
                if (logger.IsDebugEnabled)
                    logger.Debug("Transport-Client: Connect failed", ex);
                State = TransportClientState.Disconnected;
                OnConnectFailed?.Invoke(this, new TransportClientConnectFailedEventArgs(ex));
                return false;
            }
        }

        private void Handle(byte[] bytes)
        {
            TransportMessage message;
            using (var stream = new MemoryStream(bytes.Skip(8).ToArray()))
            {
                message = formatter.Deserialize(stream) as TransportMessage;
            }

            if (message == null) return;

            // The hub answers the acknowledgement with the list of connected clients.
            if (State == TransportClientState.Connecting && message.MessageLabel == TransportMessageLabels.ToClient.ConnectedClients)
            {
                State = TransportClientState.Connected;
                OnConnect?.Invoke(this, new TransportClientConnectedEventArgs());
            }

            OnMessageReceived?.Invoke(this, new TransportMessageReceivedEventArgs(message));

            ITransportMessageHandler[] current;
            lock (sync) current = handlers.ToArray();
            foreach (var handler in current)
            {
                if (handler.Handle(message, this)) break;
            }
        }

        public void Dispose()
        {
            disposed = true;
            if (pump != null && pump != Thread.CurrentThread) pump.Join();
            connection?.Dispose();
            State = TransportClientState.Disconnected;
        }
    }

    public class TransportClientConnectedEventArgs : EventArgs { }

    public class TransportClientConnectingEventArgs : EventArgs { }

    public class TransportClientDisconnectedEventArgs : EventArgs { }

    public class TransportClientConnectFailedEventArgs : EventArgs
    {
        public TransportClientConnectFailedEventArgs(Exception exception)
        {
            Exception = exception;
        }

        public Exception Exception { get; }
    }
}

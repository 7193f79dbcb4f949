/*
 * Hosts Azure Relay hybrid connection listeners and relays messages between the clients connected
 * through them. Accept loops add new connections to a shared list. A dedicated thread polls every
 * connection once a second: it reads packets, deserializes them, handles the acknowledgement
 * handshake, PING and routing, then writes queued output. The sync lock guards the started flag
 * and the connection list. A mutex keeps to one working listener thread. Initialize must run
 * before Listen. Stop cancels the thread and joins it, and listener state events can restart the
 * whole cycle.
 */
namespace AlneBex.Client.Transport
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using System.Runtime.Serialization;
    using System.Runtime.Serialization.Formatters.Binary;
    using System.Threading;
    using System.Threading.Tasks;

    using Azure;

    using Common.Logging;

    using Microsoft.Azure.Relay;
    using Microsoft.ServiceBus;

    using ServiceModel.Azure;
    using ServiceModel.Transport;
    using ServiceModel.Transport.ToClient;
    using ServiceModel.Transport.ToService;

    using Tcp;
    using Threading;

    public class TransportListener : ITransportListener, ITransportQueue
    {
        /// <summary>
        /// True from the moment Listen starts until the listener thread's cleanup runs.
        /// </summary>
        public bool IsRunning
        {
            get
            {
                lock (sync) return isStarted;
            }
        }

        /// <summary>
        /// The binder decides which types a payload can be deserialized into.
        /// </summary>
        private readonly BinaryFormatter formatter = new BinaryFormatter { Binder = new TransportMessageBinder() };
        private readonly Func<ICancellationTokenSource> cancellationTokenSourceFactory;
                
        /// <summary>
        /// Used only to time InitializeListeners for the trace log.
        /// </summary>
        private readonly Stopwatch initializeTime = new Stopwatch();

        /// <summary>
        /// Lets only one listener thread work at a time; a new thread that cannot take it within 10
        /// ms exits.
        /// </summary>
        private readonly Mutex listenerLock = new Mutex();
        
        private readonly ILog logger;

        /// <summary>
        /// In milliseconds. A start that comes within this time of the previous one first sleeps
        /// for the full 30 seconds.
        /// </summary>
        private readonly int retryTimeout = 30000;

        /// <summary>
        /// Guards isStarted and transportConnections. The listener thread holds it while it handles
        /// packets.
        /// </summary>
        private readonly object sync = new object();

        private readonly Func<ITransportConnection> transportConnectionFactory;

        private IAzureResources azureResources;

        private ICancellationTokenSource cancellationTokenSource;

        private bool isStarted;

        /// <summary>
        /// Start time of the last listener thread, read and updated by EnforceRetryTimeout.
        /// </summary>
        private DateTime? lastStartDate;

        private Thread listenerThread;

        /// <summary>
        /// Connections added by the accept loops, and removed when they disconnect or send an
        /// erroneous message.
        /// </summary>
        private List<ITransportConnection> transportConnections = new List<ITransportConnection>();

        /// <summary>
        /// Consulted in registration order for messages addressed to the IXTEVEXBackend client
        /// type.
        /// </summary>
        private List<ITransportMessageHandler> transportMessageHandlers = new List<ITransportMessageHandler>();

        public TransportListener(
            Func<ICancellationTokenSource> cancellationTokenSourceFactory,
            Func<ITransportConnection> transportConnectionFactory,
            ILoggerFactoryAdapter loggerFactory)
        {
            this.cancellationTokenSourceFactory = cancellationTokenSourceFactory;
            this.transportConnectionFactory = transportConnectionFactory;

            this.logger = loggerFactory.GetLogger(this.GetType());
        }

        /// <summary>
        /// Must be called before Listen, since listener setup and the state event handlers read
        /// these resources.
        /// </summary>
        public void Initialize(IAzureResources azureResources)
        {
            this.azureResources = azureResources;
        }

        /// <summary>
        /// Does nothing if already started. Otherwise it takes a fresh token source, closes the old
        /// connections and starts the worker thread, so a restart disconnects every client.
        /// </summary>
        public void Listen()
        {
            lock (sync)
            {
                if (this.isStarted) return;

                isStarted = true;
                cancellationTokenSource = cancellationTokenSourceFactory();
                ClearAllTransportConnections();
                listenerThread = new Thread(
                    () =>
                        {
                            // Throttles back-to-back restarts before the listeners are set up.
                            EnforceRetryTimeout();
                            HybridConnectionListener[] listeners = null;
                            var lockTaken = false;
                            try
                            {
                                // If another listener thread still holds the mutex, this thread
                                // gives up and its cleanup clears isStarted.
                                lockTaken = listenerLock.WaitOne(10);
                                if (!lockTaken) return;
                                listeners = InitializeListeners();

                                ListenerThread_DoWork();
                            }
                            catch (Exception exn)
                            {
                                if (logger.IsDebugEnabled)
                                    logger.Debug("Unexpected Exception", exn);
                            }
                            finally
                            {
                                // Clearing this stops the accept loops and makes IsRunning report
                                // false.
                                isStarted = false;

                                if (listeners != null)
                                    foreach (var listener in listeners)
                                    {
                                        CloseAndUnsubscribeFromListener(listener);
                                    }

                                if (lockTaken)
                                    listenerLock.ReleaseMutex();
                            }
                        });
                listenerThread.Start();
            }
        }

        /// <summary>
        /// Routes a message to the acknowledged, connected clients, including its sender. All goes
        /// to every one of them. Otherwise a client needs all of its type bits present in To: a
        /// client of type A accepts a message addressed to A|B. Its identifier must also equal
        /// RespondBackTo, or RespondBackTo must be empty.
        /// </summary>
        public void EnqueueMessage(TransportMessage message)
        {
            lock (sync)
            {
                var receivers = transportConnections.Where(x => x.Connected && x.Acknowledged).ToList();
                foreach (var receiver in receivers)
                {
                    // broadcast message to all connections
                    if (message.To == TransportClientType.All)
                        receiver.Enqueue(message);
                    else
                    {
                        // sent to specific client...
                        if ((message.To & receiver.Acknowledgement.ClientType) == receiver.Acknowledgement.ClientType)
                            if (message.RespondBackTo == receiver.Acknowledgement.ClientIdentifier
                                || message.RespondBackTo == Guid.Empty)
                                receiver.Enqueue(message);
                    }
                }
            }
        }

        /// <summary>
        /// Raised on the listener thread, while sync is held, for each message other than
        /// Transport.Ack, and before the message is routed.
        /// </summary>
        public event EventHandler<TransportMessageReceivedEventArgs> MessageReceived;

        public void Register(ITransportMessageHandler handler)
        {
            transportMessageHandlers.Add(handler);
        }

        public void Register(IEnumerable<ITransportMessageHandler> handlers)
        {
            transportMessageHandlers.AddRange(handlers);
        }

        /// <summary>
        /// Reads the flag under the lock but cancels and joins outside it. The worker loop takes
        /// sync, so joining while holding the lock would block both threads. The join can also wait
        /// out a retry sleep and listener setup that are still running.
        /// </summary>
        public void Stop()
        {
            var started = false;
            lock (sync)
            {
                started = isStarted;
            }
            if (started)
            {
                cancellationTokenSource?.Cancel();
                listenerThread?.Join();
                if (logger.IsTraceEnabled)
                    logger.Trace("Transport Listener: Stopped");
            }
        }

        /// <summary>
        /// Errors from Close are ignored so that Dispose always runs.
        /// </summary>
        private static void CloseAndDisposeConnection(ITransportConnection connection)
        {
            try
            {
                connection.Close();
            }
            catch (Exception)
            {
            }
            finally
            {
                connection.Dispose();
            }
        }

        /// <summary>
        /// Tells conn that connectedClient has joined, sending its acknowledgement.
        /// </summary>
        private static void NotifyClientConnected(
            ITransportConnection connectedClient,
            ITransportConnection conn)
        {
            conn.Enqueue(
                new TransportMessage<TransportClientConnected>
                    {
                        Message = new TransportClientConnected { ClientAck = connectedClient.Acknowledgement }
                    });
        }

        /// <summary>
        /// Runs one background task per listener. Each accepted connection is wrapped by a new
        /// transport connection and added under sync. A null result is skipped, and exceptions are
        /// logged while the loop keeps going until the listener stops or is cancelled.
        /// </summary>
        private void BeginAcceptLoop(HybridConnectionListener listener)
        {
            Task.Run(
                async () =>
                {
                    while (this.isStarted && !cancellationTokenSource.IsCancellationRequested)
                    {
                        try
                        {
                            var connection = await listener.AcceptConnectionAsync();

                            lock (sync)
                            {
                                if (connection == null) continue;

                                var transportConnection = transportConnectionFactory();
                                transportConnection.Initialize(connection);
                                transportConnections.Add(transportConnection);
                                if (logger.IsTraceEnabled) logger.Trace("Transport-Listener: Client connected.");
                            }
                        }
                        catch (Exception exn)
                        {
                            if (logger.IsDebugEnabled)
                                logger.Debug("Transport-Listener: Unexpected Exception", exn);
                        }
                    }
                });
        }

        /// <summary>
        /// Called with sync held. It reads whatever has arrived, handles each dequeued packet in
        /// order on this thread, since RunSynchronously runs each task inline, then writes the
        /// replies queued meanwhile. A disconnected connection is removed first, so the peers told
        /// of its departure never include it.
        /// </summary>
        private void DoTransport(ITransportConnection conn)
        {
            if (conn.Connected)
            {
                conn.Read();

                var taskList = new List<Task>();

                while (conn.HasUnreadPackets)
                {
                    var packet = conn.Dequeue();
                    var task = new Task(
                            () =>
                                {
                                    HandlePacket(
                                        conn,
                                        packet);
                                });
                    task.RunSynchronously();
                    taskList.Add(task);
                }

                Task.WaitAll(taskList.ToArray());
                conn.Write();
            }
            else
            {
                transportConnections.Remove(conn);
                NotifyDisconnect(conn);
            }
        }

        /// <summary>
        /// For example, a restart 10 seconds after the previous start finds 10000 &lt; 30000 and
        /// sleeps the full 30 seconds. The new start time is recorded after the sleep.
        /// </summary>
        private void EnforceRetryTimeout()
        {
            if (lastStartDate.HasValue)
            {
                if (DateTime.Now.Subtract(lastStartDate.Value).TotalMilliseconds < retryTimeout)
                {
                    if (logger.IsTraceEnabled)
                    {
                        logger.Trace("Too many reconnection attempts...");
                        logger.Trace($"Will try to connect again in {retryTimeout / 1000} seconds...");
                    }
                    Thread.Sleep(retryTimeout);
                }
            }
            lastStartDate = DateTime.Now;
        }

        /// <summary>
        /// A PING gets a PONG on the same connection. Any other message goes through the handlers
        /// until one returns true, and a message that no handler takes is dropped.
        /// </summary>
        private void HandleIXTEVEXMessage(
            TransportMessage message,
            ITransportConnection conn)
        {
            var label = message.MessageLabel;
            if (label == "PING")
            {
                conn.Enqueue(
                    new TransportMessage
                        {
                            MessageLabel = "PONG"
                        });
                return;
            }

            foreach (var item in transportMessageHandlers)
            {
                if (item.Handle(message, this)) return;
            }
        }

        /// <summary>
        /// Strips the 8-byte header and deserializes the payload. Until a connection has sent
        /// Transport.Ack, any other message closes it and removes it from the list.
        /// </summary>
        private void HandlePacket(
            ITransportConnection conn,
            IPacket packet)
        {
            using (
                var stream = new MemoryStream(
                    packet.Bytes.Skip(8).ToArray()))
            {
                TransportMessage message;
                try
                {
                    message = formatter.Deserialize(stream) as TransportMessage;
                }
                catch (SerializationException)
                {
                    // A packet that holds other types, or no whole message, is erroneous too.
                    message = null;
                }

                if (message == null
                    || (!conn.Acknowledged && message.MessageLabel != "Transport.Ack"))
                {
                    if (logger.IsDebugEnabled)
                        logger.Debug("Transport-Listener: Received Erroneous Transport Message - " + (message?.MessageLabel ?? "(nil)"));
                    transportConnections.Remove(conn);
                    conn.Close();
                    return;
                }
                if (logger.IsTraceEnabled)
                    logger.Trace("Transport-Listener: Message Received - " + message.MessageLabel);

                // Backend-addressed messages are handled here; every other non-Ack message is
                // routed to clients.
                if (message.MessageLabel != "Transport.Ack")
                {
                    MessageReceived?.Invoke(this, new TransportMessageReceivedEventArgs(message));
                    if (message.To == TransportClientType.IXTEVEXBackend)
                        HandleIXTEVEXMessage(message, conn);
                    // Packets are handled while the listener thread holds the lock and waits for
                    // them, so routing waits for the lock on its own task.
                    else Task.Run(() => EnqueueMessage(message));
                }
                else
                {
                    // The client list is sent before the acknowledgement is stored, so the new
                    // client does not appear in its own list. The other clients are told about it
                    // only afterwards.
                    ListTransportClients(conn);

                    conn.Acknowledgement = (message as TransportMessage<TransportAck>).Message;

                    transportConnections
                        .Where(acknowledged => acknowledged != conn && acknowledged.Connected && acknowledged.Acknowledged).ToList()
                        .ForEach(
                            acknowledged => { NotifyClientConnected(conn, acknowledged); });
                }
            }
        }

        /// <summary>
        /// Authenticates synchronously first, because the tokens come from the resources. It then
        /// opens one listener per hybrid connection resource at an sb URI and starts each accept
        /// loop only after OpenAsync succeeds. The events are attached before opening, so state
        /// changes during the open are seen. The array is returned so the listeners can be closed
        /// later.
        /// </summary>
        private HybridConnectionListener[] InitializeListeners()
        {
            initializeTime.Reset();
            initializeTime.Start();

            this.azureResources.AuthenticateAsync().GetAwaiter().GetResult();
            
            var total = azureResources.HybridConnectionResources.Count;
            var n = 0;
            var listeners = new HybridConnectionListener[total];
            foreach (var listenerConfig in azureResources.HybridConnectionResources)
            {
                var tokenProvider = Microsoft.Azure.Relay.TokenProvider.CreateSharedAccessSignatureTokenProvider(
                    listenerConfig.Token.TokenString);

                var listener = new HybridConnectionListener(
                    ServiceBusEnvironment.CreateServiceUri(
                        "sb",
                        azureResources.RelayNamespace,
                        listenerConfig.ResourceName),
                    tokenProvider);

                listener.Connecting += Listener_Connecting;
                listener.Offline += Listener_Offline;
                listener.Online += Listener_Online;
                
                listener.OpenAsync().GetAwaiter().GetResult();

                if (logger.IsTraceEnabled)
                    logger.Trace($"Transport-Listener {listenerConfig.ResourceName}: Listening for clients...");

                BeginAcceptLoop(listener);
                listeners[n++] = listener;
            }

            initializeTime.Stop();
            if (logger.IsTraceEnabled)
                logger.Trace($"Transport-Listener Initialize Time: {initializeTime.ElapsedMilliseconds}ms");
            return listeners;
        }

        /// <summary>
        /// Restarts only when no stop was requested and the resources are no longer authenticated,
        /// so the new listeners get fresh tokens.
        /// </summary>
        private void Listener_Connecting(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
                logger.Trace("Transport-Listener: Listener connecting...");

            if (!cancellationTokenSource.IsCancellationRequested && !azureResources.IsAuthenticated)
                BeginRestart();
        }

        /// <summary>
        /// Runs on a pool task, so the event handler returns without waiting for Stop to join the
        /// listener thread.
        /// </summary>
        private void BeginRestart()
        {
            Task.Run(
                () =>
                {
                    Stop();
                    Listen();
                });
        }

        private void Listener_Offline(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
                logger.Trace("Transport-Listener: Listener offline...");

            if (!cancellationTokenSource.IsCancellationRequested && !azureResources.IsAuthenticated)
                BeginRestart();
        }

        private void Listener_Online(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
                logger.Trace("Transport-Listener: Listener online...");
        }

        /// <summary>
        /// Polls once a second. Cancellation is checked before taking the lock, and isStarted is
        /// checked after. Each pass handles every connection under sync, so the accept loops and
        /// routing wait while it runs.
        /// </summary>
        private void ListenerThread_DoWork()
        {
            while (true)
            {
                if (cancellationTokenSource.IsCancellationRequested) break;

                lock (sync)
                {
                    if (!isStarted)
                    {
                        break;
                    }

                    // Loops over a copy, because DoTransport and HandlePacket remove entries from
                    // the list.
                    foreach (var conn in transportConnections.ToList()) DoTransport(conn);
                }

                Thread.Sleep(1000);
            }
        }


        /// <summary>
        /// Sends conn a snapshot of the acknowledgements of the clients that are connected and
        /// acknowledged.
        /// </summary>
        private void ListTransportClients(ITransportConnection conn)
        {
            TransportAck[] clients;

            clients = transportConnections.Where(c => c.Connected && c.Acknowledged).Select(c => c.Acknowledgement)
                .ToArray();

            conn.Enqueue(
                new TransportMessage<TransportConnectedClients>
                    {
                        Message = new TransportConnectedClients { Clients = clients }
                    });
        }

        /// <summary>
        /// Only a client that had acknowledged is announced, and the news goes to every remaining
        /// connected, acknowledged client.
        /// </summary>
        private void NotifyDisconnect(ITransportConnection conn)
        {
            if (conn.Acknowledged)
            {
                transportConnections
                    .Where(acknowledged => acknowledged.Connected && acknowledged.Acknowledged).ToList()
                    .ForEach(
                        acknowledged =>
                        {
                            acknowledged.Enqueue(
                                new TransportMessage<TransportClientDisconnected>
                                    {
                                        Message =
                                            new TransportClientDisconnected
                                                {
                                                    ClientAck = conn.Acknowledgement
                                                }
                                    });
                        });
            }
        }

        private void ClearAllTransportConnections()
        {
            foreach (var connection in this.transportConnections)
            {
                CloseAndDisposeConnection(connection);
            }
            this.transportConnections.Clear();
        }

        /// <summary>
        /// A RelayException from closing is ignored, and the handlers are detached in every case,
        /// so a closed listener can no longer trigger a restart.
        /// </summary>
        private void CloseAndUnsubscribeFromListener(HybridConnectionListener listener)
        {
            try
            {
                listener.CloseAsync().GetAwaiter().GetResult();
            }
            catch (RelayException)
            {
            }
            finally
            {
                listener.Connecting -= Listener_Connecting;
                listener.Offline -= Listener_Offline;
                listener.Online -= Listener_Online;
            }
        }
    }

    /// <summary>
    /// Carries the deserialized message to the MessageReceived subscribers.
    /// </summary>
    public class TransportMessageReceivedEventArgs : EventArgs
    {
        public TransportMessage Message { get; set; }

        public TransportMessageReceivedEventArgs(TransportMessage message)
        {
            Message = message;
        }
    }
}

/*
 * Runs a background pump that receives messages from an Azure Service Bus queue and passes each to
 * the registered handlers; it also sends messages to the same queue. Initialize must supply the
 * Azure resources before Start or SendAsync, since both build the queue client from them. Start
 * spawns a pump thread guarded by a mutex and a retry delay. If the pump ends for any reason other
 * than cancellation, its finally block closes the client, clears the running flag and schedules a
 * Stop-then-Start restart. Stop cancels the token and joins the thread.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Common.Logging;
using Microsoft.Practices.EnterpriseLibrary.WindowsAzure.TransientFaultHandling.ServiceBus;
using Microsoft.Practices.TransientFaultHandling;
using Microsoft.ServiceBus;
using Microsoft.ServiceBus.Messaging;
using AlneBex.Client.Azure;
using AlneBex.Client.Threading;
using AlneBex.ServiceModel.Azure;

namespace AlneBex.Client.Queue
{
    public class ServiceBusQueue : IServiceBusQueue
    {
        /// <summary>
        /// Called on every Start, so each pump run gets its own cancellation source.
        /// </summary>
        private readonly Func<ICancellationTokenSource> cancellationTokenSourceFactory;
        private readonly List<IBrokeredMessageHandler> handlers = new List<IBrokeredMessageHandler>();
        private readonly ILog logger;
        private IAzureResources azureResources;

        private ICancellationTokenSource cancellationTokenSource;
        private bool isStarted;
        /// <summary>
        /// Records when the last pump run began. EnforceRetryTimeout compares against it to space
        /// out reconnects.
        /// </summary>
        private DateTime? lastStartDate;
        private Thread messagePump;
        private QueueClient queueClient;
        private readonly Stopwatch initializeTime = new Stopwatch();
        /// <summary>
        /// Minimum gap in milliseconds between pump starts: 30000, which is 30 seconds.
        /// </summary>
        private readonly int retryTimeout = 30000;
        /// <summary>
        /// Guards isStarted between callers, the pump thread and the restart task.
        /// </summary>
        private readonly object sync = new object();
        /// <summary>
        /// Held by a pump thread for its whole run. A new pump thread that cannot take it within 10
        /// ms exits at once.
        /// </summary>
        private Mutex queueLock = new Mutex();
        public ServiceBusQueue(Func<ICancellationTokenSource> cancellationTokenSourceFactory, ILoggerFactoryAdapter loggerFactory)
        {
            this.cancellationTokenSourceFactory = cancellationTokenSourceFactory;
            logger = loggerFactory.GetLogger(GetType());
        }

        public bool IsRunning
        {
            get
            {
                lock (sync)
                {
                    return isStarted;
                }
            }
        }

        public void Initialize(IAzureResources azureResources)
        {
            this.azureResources = azureResources;
        }

        public IServiceBusQueue Register(IBrokeredMessageHandler handler)
        {
            // Handlers are tried in registration order. The first one that returns true gets the
            // message completed, and the rest are skipped.
            handlers.Add(handler);
            if (logger.IsTraceEnabled)
            {
                logger.Trace("ServiceBus Queue - Handler Added: " + handler.GetType().ToString());
            }

            return this;
        }

        public async Task SendAsync(BrokeredMessage message)
        {
            // When queueClient is null, the null-conditional yields null and "?? true" forces
            // creation. The same happens after the pump has closed the client.
            if (queueClient?.IsClosed ?? true)
            {
                await CreateNewQueueClientAsync();
            }

            await queueClient.SendAsync(message);
            if (logger.IsTraceEnabled)
            {
                logger.Trace("ServiceBus Queue - Message Sent: " + message.Label);
            }
        }

        public void Start()
        {
            lock (sync)
            {
                if (isStarted)
                {
                    return;
                }

                cancellationTokenSource = cancellationTokenSourceFactory();
                messagePump = new Thread(() =>
                {
                    // This return comes before the try, so the finally block and its restart do
                    // not run for a thread that loses the mutex.
                    if (!queueLock.WaitOne(10))
                    {
                        return;
                    }

                    // Runs before the client is created, so back-to-back restarts are spaced by
                    // the retry timeout.
                    EnforceRetryTimeout();

                    try
                    {
                        initializeTime.Reset();
                        initializeTime.Start();
                        // On failure the return still passes through finally, which closes, clears
                        // the flag and restarts.
                        if (!TryCreateNewQueueClient())
                        {
                            // It is safe to assume client may not be available. return for clean-up...
                            return;
                        }

                        initializeTime.Stop();

                        if (logger.IsTraceEnabled)
                        {
                            logger.Trace($"ServiceBus Queue: Initialized [{initializeTime.ElapsedMilliseconds}ms]");
                        }

                        MessageLoop();
                    }
                    catch (Exception ex)
                    {
                        if (logger.IsDebugEnabled)
                        {
                            logger.Debug("ServiceBus Queue - Error: Unexpected Exception", ex);
                        }
                    }
                    finally
                    {
                        // Cleanup runs in this order: close the client, clear the flag, release
                        // the mutex, and only then restart. Releasing the mutex first lets the
                        // next pump thread take it.
                        CloseQueueClient();

                        lock (sync)
                        {
                            isStarted = false;
                        }

                        queueLock.ReleaseMutex();

                        // A cancelled token means Stop asked for the end. Otherwise the pump died
                        // from an error or a failed connection, and it is restarted.
                        if (!cancellationTokenSource.IsCancellationRequested)
                        {
                            BeginRestart();
                        }
                    }
                });

                messagePump.Start();

                // Set inside the same lock as the isStarted check, so a concurrent Start returns
                // at once instead of spawning a second pump.
                isStarted = true;
            }
        }

        private void CloseQueueClient()
        {
            try
            {
                // With a null client the expression becomes "null ?? false", so nothing is closed.
                // The messaging factory that created the client is closed separately.
                if (!queueClient?.IsClosed ?? false)
                {
                    queueClient?.Close();
                }

                if (!queueClient?.MessagingFactory?.IsClosed ?? false)
                {
                    queueClient?.MessagingFactory?.Close();
                }
            }
            catch (UnauthorizedAccessException)
            {
                // This exception is not really actionable. The ExecuteAction logic in the MessageLoop handles
                // most access issues at the current time.
            }
        }

        private void BeginRestart()
        {
            // Runs on the thread pool because it is called from the pump thread's finally block,
            // and Stop joins that thread. Calling it inline would make the thread wait on itself.
            Task.Run(() =>
            {
                Stop();
                Start();
            });
        }

        public void Stop()
        {
            bool isThreadStarted = false;
            lock (sync)
            {
                // The flag is read under the lock, but the cancel and join happen outside it. The
                // pump's finally block takes the same lock, so joining while holding it would
                // deadlock.
                isThreadStarted = isStarted;
            }

            if (isThreadStarted)
            {
                cancellationTokenSource?.Cancel();
                messagePump?.Join();
                messagePump = null;

                if (logger.IsTraceEnabled)
                {
                    logger.Trace("ServiceBus Queue: Stopped");
                }
            }
        }

        /// <summary>
        /// Authenticates if needed, then builds a MessagingFactory for the sb scheme URI of the
        /// namespace. The client is for the queue named by the first ServiceBus-typed resource and
        /// signs with that resource's shared access signature token. If no such resource exists,
        /// reading its token throws, which TryCreateNewQueueClient turns into false.
        /// </summary>
        private async Task CreateNewQueueClientAsync()
        {
            if (!azureResources.IsAuthenticated)
            {
                await azureResources.AuthenticateAsync();
            }

            var serviceBusResource = azureResources.ServiceBusResources.FirstOrDefault(x => x.Type == ResourceType.ServiceBus);

            var factory = MessagingFactory.Create(
                ServiceBusEnvironment.CreateServiceUri("sb", azureResources.ServiceBusNamespace, string.Empty),
                TokenProvider.CreateSharedAccessSignatureTokenProvider(serviceBusResource.Token.TokenString));
            queueClient = factory.CreateQueueClient(serviceBusResource.ResourceName);
        }

        /// <summary>
        /// The first start has no lastStartDate and proceeds at once. If the previous start was 10
        /// seconds ago, then 10000 &lt; 30000 and the thread sleeps the full 30 seconds, not the
        /// remaining 20.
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

        private void MessageLoop()
        {
            logger.Trace("ServiceBus Queue: Started");

            // Repeats only failures that the Service Bus transient-error strategy classes as
            // transient, with exponential backoff. Other errors reach the catch blocks below and
            // end the loop.
            var retryPolicy = new RetryPolicy<ServiceBusTransientErrorDetectionStrategy>(RetryStrategy.DefaultExponential);
            while (!cancellationTokenSource.IsCancellationRequested)
            {
                try
                {
                    BrokeredMessage brokeredMessage = null;
                    retryPolicy.ExecuteAction(() =>
                     {
                         // Re-authenticates inside the retried action when the resources report
                         // they are no longer authenticated, then replaces the client. This way
                         // the receive below uses a client built from fresh tokens.
                         if (!azureResources.IsAuthenticated)
                         {
                             azureResources.AuthenticateAsync().GetAwaiter().GetResult();
                             CloseQueueClient();
                             TryCreateNewQueueClient();
                         }

                         // Waits up to one second and returns null when nothing arrives, so the
                         // loop rechecks cancellation between waits.
                         brokeredMessage = queueClient.Receive(TimeSpan.FromSeconds(1));
                     });

                    if (brokeredMessage != null)
                    {
                        var wrapper = new BrokeredWrapper(brokeredMessage);
                        if (logger.IsTraceEnabled)
                        {
                            logger.Trace("ServiceBus Queue - Message Received: " + wrapper.Label);
                        }

                        // A message that no handler accepts is left uncompleted.
                        foreach (var handler in handlers)
                        {
                            if (handler.Handle(wrapper))
                            {
                                if (logger.IsTraceEnabled)
                                {
                                    logger.Trace("ServiceBus Queue - Message Handled: " + wrapper.Label);
                                }

                                brokeredMessage.Complete();
                                break;
                            }
                        }
                    }
                }
                catch (UnauthorizedAccessException ex)
                {
                    if (logger.IsDebugEnabled)
                    {
                        logger.Debug("ServiceBus Queue - Error: Unauthorized Access", ex);
                    }
                    // Breaking returns to the thread body, whose finally block restarts the pump
                    // unless cancellation was requested.
                    break;
                }
                catch (Exception ex)
                {
                    if (logger.IsDebugEnabled)
                    {
                        logger.Debug("ServiceBus Queue - Error: Unexpected Exception", ex);
                    }
                    break;
                }
            }
        }

        /// <summary>
        /// Synchronous wrapper used on the pump thread. It logs any exception and returns false
        /// instead of throwing.
        /// </summary>
        private bool TryCreateNewQueueClient()
        {
            try
            {
                CreateNewQueueClientAsync().GetAwaiter().GetResult();
            }
            catch (Exception ex)
            {
                if (logger.IsDebugEnabled)
                {
                    logger.Debug("ServiceBus Queue - Error: Unexpected Exception", ex);
                }
                return false;
            }

            if (logger.IsTraceEnabled)
            {
                logger.Trace("ServiceBus Queue: Queue Client Created!");
            }

            return true;
        }
    }
}

/*
 * Connects the server to the portal over Azure Service Bus. Open fetches the bus addresses over
 * HTTP, hosts the Nancy WCF service on a relay endpoint, and starts pumping a queue, and each
 * connection gets a token provider that renews its token when it expires. Queue messages go to
 * QueueHandlers and general-room network messages go to MessageHandlers, and both lists are tried
 * in order until one handler returns true. Handlers should be added before Open, because the queue
 * pump starts inside it. Close undoes Open step by step and clears the fields, so the two can be
 * called in turn to rebuild the connection.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.ServiceModel.Web;
using Common.Logging;
using Microsoft.ServiceBus;
using Microsoft.ServiceBus.Messaging;
using Nancy.Hosting.Wcf;
using NodaTime;
using otpnet;
using cytelor.Http;
using cytelor.Server.Messaging;
using cytelor.Server.Network;
using cytelor.Server.Security;
using PortalService.ServiceModel;
using TokenProvider = Microsoft.ServiceBus.TokenProvider;
using SharedAccessSignatureTokenProvider = cytelor.Server.Security.SharedAccessSignatureTokenProvider;
using SharedAccessSignatureToken = cytelor.Server.Security.SharedAccessSignatureToken;

namespace cytelor.Server
{
    /// <summary>
    /// Owns the WCF relay host, the queue client and the messaging factory, and passes incoming
    /// messages on to the handler lists.
    /// </summary>
    public class PortalHub : IDisposable
    {
        private readonly ILog logger;
        private readonly NancyWcfGenericService service;
        private readonly INetworkService net;
        private readonly IHttpClient http;
        private readonly IClock clock;
        private readonly IHttpRetry retry;
        /// <summary>
        /// The host, queueClient and messagingFactory fields are created by Open and set back to
        /// null by Close, which is what the null checks in Close rely on.
        /// </summary>
        private WebServiceHost host;
        private QueueClient queueClient;
        private MessagingFactory messagingFactory;
        
        public PortalHub(ILoggerFactoryAdapter loggerFactory, NancyWcfGenericService service, INetworkService net, IHttpClient http, IClock clock, IHttpRetry retry)
        {
            this.service = service;
            this.net = net;
            this.http = http;
            this.clock = clock;
            this.retry = retry;
            logger = loggerFactory.GetLogger(GetType());
            // Both lists start empty. Their order is the order in which handlers are tried.
            QueueHandlers = new List<IBrokeredMessageHandler>();
            MessageHandlers = new List<INetworkMessageHandler>();
        }

        ~PortalHub()
        {
            // The finalizer passes false, so the unmanaged path never calls Close.
            Dispose(false);
        }
        
        public List<IBrokeredMessageHandler> QueueHandlers { get; private set; }
        public List<INetworkMessageHandler> MessageHandlers { get; private set; }

        /// <summary>
        /// Set by Open and never cleared by Close, so CurrentEndpoint keeps reporting the last
        /// relay address after Close.
        /// </summary>
        private System.ServiceModel.Description.ServiceEndpoint _endPoint;
        public void Open()
        {

            try
            {
                // Sets TLS 1.2 for the whole process before the HTTP call that follows.
                ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12;

                // One response supplies the relay namespace and path and the queue namespace and
                // name used below.
                var endpoint = http.Get(new GetServiceBusInformationRequestNew());
                host = new WebServiceHost(service);
                _endPoint = host.AddServiceEndpoint(typeof(NancyWcfGenericService),
                    new WebHttpRelayBinding() { TransferMode = TransferMode.Streamed },
                    ServiceBusEnvironment.CreateServiceUri("https", endpoint.relay_ns, endpoint.relay).ToString());
                // The relay token provider fetches a fresh SAS token only when it has none or the
                // current one has expired.
                _endPoint.Behaviors.Add(new TransportClientEndpointBehavior(CreateSASTokenProviderForRelay()));

                var behavior = new ConnectionStatusBehavior();
                behavior.Online += ConnectionStatusBehavior_Online;
                behavior.Offline += ConnectionStatusBehavior_Offline;
                _endPoint.Behaviors.Add(behavior);

                host.Open();

                // These handlers are attached after host.Open, so a failure during opening is seen
                // only through the exception logged in the catch block.
                host.Faulted += Host_Faulted;
                host.Closed += Host_Closed;

                // The queue's factory URI uses only the namespace; the queue name is given to
                // CreateQueueClient on the next line.
                var factory = messagingFactory = MessagingFactory.Create(ServiceBusEnvironment.CreateServiceUri("sb", endpoint.queue_ns, string.Empty), CreateSASTokenProviderForQueue());
                queueClient = factory.CreateQueueClient(endpoint.queue);
                // With AutoComplete off, this method does not complete messages itself. Whatever
                // settles a message has to happen through the handlers or the wrapper.
                queueClient.OnMessage(queueClient_OnMessage, new OnMessageOptions { AutoComplete = false });
            }
            catch (Exception ex)
            {
                logger.Fatal(ex);
                // The error is logged as fatal and rethrown. Fields set before the failure stay
                // set, so a later Close can still tear them down.
                throw;
            }
            // Reached only when every step above succeeds. Each successful Open adds one
            // subscription, and Close removes one.
            net.GeneralRoom.MessageReceived += GeneralRoom_MessageReceived;
        }

        private void ConnectionStatusBehavior_Offline(object sender, EventArgs e)
        {
            logger.Error("Portal Hub Connection Offline");
        }

        private void ConnectionStatusBehavior_Online(object sender, EventArgs e)
        {
            logger.Info("Portal Hub Connection Online");
        }

        private void Host_Closed(object sender, EventArgs e)
        {
            logger.Error("Portal Hub Connection Closed");
        }

        private void Host_Faulted(object sender, EventArgs e)
        {
            logger.Error("Portal Hub Connection Faulted");
        }
        /// <summary>
        /// Throws NullReferenceException if Open has never assigned _endPoint.
        /// </summary>
        public string CurrentEndpoint { get { return _endPoint.Address.Uri.ToString(); } }
        public void Close()
        {
            // Unsubscribing first stops room messages from reaching handlers while the connections
            // shut down.
            net.GeneralRoom.MessageReceived -= GeneralRoom_MessageReceived;

            if (host != null)
            {
                // A graceful Close that throws falls back to Abort, so the field is always cleared
                // and the teardown goes on.
                try
                {
                    host.Close();
                }
                catch (Exception ex)
                {
                    logger.Error("Failed to close WCF host. Aborting.", ex);
                    host.Abort();
                }
                host = null;
            }

            // The queue client is closed before the factory that created it.
            if (queueClient != null)
            {
                try
                {
                    queueClient.Close();
                }
                catch (Exception ex)
                {
                    logger.Error("Failed to close queue client. Aborting.", ex);
                    queueClient.Abort();
                }
                queueClient = null;
            }

            if (messagingFactory != null)
            {
                try
                {
                    messagingFactory.Close();
                }
                catch (Exception ex)
                {
                    logger.Error("Failed to close messaging factory. Aborting.", ex);
                    messagingFactory.Abort();
                }
                messagingFactory = null;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            // Close has already run, so the finalizer has nothing left to do.
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                Close();
            }
        }
        
        /// <summary>
        /// A handler that returns true stops the loop. A handler that throws is logged and skipped,
        /// and the next one is tried.
        /// </summary>
        private void GeneralRoom_MessageReceived(Message message)
        {
            foreach (var handler in MessageHandlers)
            {
                try
                {
                    bool handled = handler.Handle(message);

                    if (handled)
                    {
                        break;
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(string.Format("Message handler '{0}' failed with an unhandled exception.", handler.GetType().GetLongName()), ex);
                }
            }
        }

        private TokenProvider CreateSASTokenProviderForRelay()
        {
            return new SharedAccessSignatureTokenProvider((timeout, current) =>
            {
                // The provider passes in the token it last returned. A new one is requested when
                // there is none or when the current UTC time has reached ExpiresAtUtc.
                if (current == null || DateTime.UtcNow >= current.ExpiresAtUtc)
                {
                    // retry.UntilComplete repeats the HTTP request and logs each failure. This
                    // token callback does not return until a response arrives.
                    var response = retry.UntilComplete(() => http.Get(new GetServiceBusRelayTokenRequestNew()), ex => logger.Error("Failed to get SAS access token for relay.", ex));
                    current = new SharedAccessSignatureToken
                    {
                        Audience = response.Audience,
                        ExpiresAtUtc = response.ExpiresAtUtc,
                        TokenString = response.TokenString
                    };
                }
                // A token that is still valid is returned unchanged, so no request is made.
                return current;
            });
        }

        private TokenProvider CreateSASTokenProviderForQueue()
        {
            // Same renewal logic as the relay provider, but it asks for the queue token.
            return new SharedAccessSignatureTokenProvider((timeout, current) =>
            {
                if (current == null || DateTime.UtcNow >= current.ExpiresAtUtc)
                {
                    var response = retry.UntilComplete(() => http.Get(new GetServiceBusQueueTokenRequestNew()), ex => logger.Error("Failed to get SAS access token for queue.", ex));
                    current = new SharedAccessSignatureToken
                    {
                        Audience = response.Audience, 
                        ExpiresAtUtc = response.ExpiresAtUtc,
                        TokenString = response.TokenString
                    };
                }

                return current;
            });
        }

        private void queueClient_OnMessage(BrokeredMessage message)
        {
            // DeliveryCount shows how many times the broker has delivered this message. The
            // dead-letter check below uses it.
            logger.Info(string.Format("Message [ID:{0}] received. Attempt: {1}", message.MessageId, message.DeliveryCount));

            bool handled = false;
            // One wrapper is shared by every handler tried for this delivery.
            var callbackWrapper = new BrokeredWrapper(message);
            List<string> exceptions = new List<string>();
            foreach (var handler in QueueHandlers)
            {
                try
                {
                    if (handler.Handle(callbackWrapper))
                    {
                        handled = true;
                        logger.Info(string.Format("Message [ID:{0}] successfully consumed by {1}", message.MessageId, handler.GetType().GetLongName()));
                        break;
                    }
                }
                catch (Exception ex)
                {
                    // Collects the failures from this delivery only. They become the dead-letter
                    // description below.
                    exceptions.Add(ex.ToString());
                    logger.Error(string.Format("Message [ID:{0}] - ERROR: Queue handler '{1}' failed with an unhandled exception: {2}", message.MessageId, handler.GetType().GetLongName(), ex.ToString()), ex);
                }
            }

            // A message that no handler accepts, and that is still under the limit, is neither
            // completed nor abandoned here, so it stays on the queue until its lock lapses.
            if (!handled)
            {
                logger.Warn(string.Format("Message [ID:{0}] not handled! [Label:{1}]", message.MessageId, message.Label));
                // Example: on the fifth delivery (DeliveryCount 5), two handlers throw and none
                // accepts. The message is dead-lettered, and the two exception texts are joined
                // with " || ".
                if (message.DeliveryCount >= 5)   // Permanently remove messages that can't be handled after 5 attempts
                {
                    message.DeadLetter("Could not handle queue message within 5 attempts", string.Join(" || ", exceptions.ToArray()));
                    logger.Warn(string.Format("Message [ID:{0}] has been sent to the dead letter queue. Reason:", message.MessageId) + string.Join(" || ", exceptions.ToArray()));
                }                    
            }
        }
    }
}

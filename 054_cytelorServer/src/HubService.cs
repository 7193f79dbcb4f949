/*
 * Keeps a SignalR client connection to the "MainHub" hub, authenticated with a bearer token from
 * IApiAuthenticator, and carries Publish and Retrieve calls over it. ConnectionFactory must be
 * assigned before any connect, publish or retrieve, because conn and hub are created there.
 * HubConnected is written only by conn_StateChanged and is read by Connect's loop and by the
 * callers. ConnectLock lets one Connect run at a time. ConnectQueued limits background reconnects
 * started by QueueConnect to one at a time.
 */
using Microsoft.AspNet.SignalR.Client;
using otpnet;
using cytelor.Data;
using cytelor.Server.Security;
using Common.Logging;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Threading;
using System.Security.Cryptography.X509Certificates;
using System.Net;

namespace cytelor.Server {
	public class HubService :
        IHubService,
        IDisposable
    {
		private readonly IDbService db;
		private readonly ILog logger;
		private readonly IApiAuthenticator auth;
        private readonly Semaphore ConnectLock;

		private HubConnection conn;
		private IHubProxy hub;
        private bool HubConnected = false;
        private int ConnectQueued = 0;



		public HubService(IDbService db, IApiAuthenticator auth, ILoggerFactoryAdapter loggerFactory) {
            this.db = db;
			this.auth = auth;
			auth.TokenRenewing += Auth_TokenRenewing;
			auth.TokenRenewed += Auth_TokenRenewed;

            ConnectLock = new Semaphore(1, 1);

            logger = loggerFactory.GetLogger(GetType());
            // Runs UpdateOTPWEBIP in its own unit of work; any exception from it is discarded, so
            // construction still completes.
            try {
                using(var uow = db.BeginWork()) {

                    uow.UpdateOTPWEBIP();
                    uow.SaveChanges();
                }
            } catch {
            }
        }

        void Connect() {
            ConnectLock.WaitOne();
            try {
                // The loop ends only after conn_StateChanged has set HubConnected, not when Start
                // returns; failed attempts are retried every 30 seconds with no limit.
                while(!HubConnected) {
                    try {
                        logger.Info("Attempting to connect to SignalR Hub");

                        // Stopping first makes each Start begin from a stopped connection.
                        conn.Stop(TimeSpan.FromSeconds(5));

                        var token = auth.GetToken();
                        // Removing the header first replaces it, so each attempt carries only the
                        // current token.
                        conn.Headers.Remove("Authorization");
                        conn.Headers.Add("Authorization", "Bearer " + token);

                        // This is a process-wide setting and affects every ServicePointManager
                        // connection, not only this hub.
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.SystemDefault;

                        conn.Start().Wait();
                    } catch(Exception ex) {
                        conn_Error(ex);
                        logger.Info("Waiting 30 seconds before trying again");
                        Thread.Sleep(TimeSpan.FromSeconds(30));
                    }
                }
            } finally {
                ConnectLock.Release();
            }
        }

        /// <summary>
        /// Starts a background Connect unless one started from here is already queued or running.
        /// </summary>
        private void QueueConnect() {
            // Atomically changes the flag from 0 to 1; if it was already 1, a reconnect is queued
            // or running and this call does nothing.
            if(Interlocked.CompareExchange(ref ConnectQueued, 1, 0) != 0) return;
            Task.Factory.StartNew(() => {
                try {
                    Connect();
                } finally {
                    // The flag is cleared before the re-check, so the recursive call can claim it
                    // again; a null conn (after Dispose) stops the chain.
                    Interlocked.Exchange(ref ConnectQueued, 0);
                    if(!HubConnected && conn != null) QueueConnect();
                }
            });
        }

        void Auth_TokenRenewed(object sender, EventArgs e) {
			if(conn == null) return;
			// Calls Connect directly rather than through QueueConnect, so it waits on ConnectLock
			// behind any attempt already running.
			Task.Factory.StartNew(() => Connect());
        }

		void Auth_TokenRenewing(object sender, EventArgs e) {
			if(conn == null) return;
			// Drops the connection while the old token is being replaced; TokenRenewed reconnects
			// with the new token.
			conn.Stop(TimeSpan.FromSeconds(5));
		}

		public Func<HubConnection> ConnectionFactory {
			set {
				// Each assignment builds a new connection and proxy and subscribes the state and
				// error handlers to it.
				conn = value();
				conn.StateChanged += conn_StateChanged;
				conn.Error += conn_Error;
				hub = conn.CreateHubProxy("MainHub");
			}
		}

		public void Publish(string topic, object data) {
			try {
                    // When disconnected, this call blocks inside Connect until a connection
                    // succeeds, however many 30-second retries that takes.
                    if(!HubConnected) Connect();
				    // The task returned by Invoke is not awaited, so the catch sees only
				    // exceptions raised while connecting or starting the call.
				    hub.Invoke("Publish", topic, data);

                logger.Info("Published to SignalR Hub: " + topic + data.ToString());
            } catch(Exception ex) {
                logger.Error(("Problem publishing SignalR message: " + ex.ToString()), ex);
            }
            
		}

        public Task<T> Retrieve<T>(string topic) {
            try {
                // Returns the hub's pending task; null is returned when connecting or starting the
                // call throws.
                if(!HubConnected) Connect();
                var retval = hub.Invoke<T>("Retrieve", topic);

                logger.Info("Retrieve invoked on SignalR Hub: " + topic);

                return retval;
           } catch(Exception ex) {
                logger.Error(("Problem retrieving SignalR message: " + ex.ToString()), ex);
           }
            return null;
        }

		void conn_StateChanged(StateChange obj) {
			logger.Info("SignalR connection changed: " + obj.NewState.ToString());
            // Only Connected and Disconnected change HubConnected; states such as Connecting or
            // Reconnecting leave it as it was.
            switch(obj.NewState) {
                case ConnectionState.Connected:
                    HubConnected = true;
                    // Runs on a separate task so the state-change callback is not held up by the
                    // Retrieve round trip.
                    Task.Factory.StartNew(() => GetHubEndpoint());
                    break;
                case ConnectionState.Disconnected:
                    HubConnected = false;
                    QueueConnect();
                    break;
            }
		}

        void GetHubEndpoint() {
            var retval = Retrieve<String>("PortalServiceEndpoint");

            // Waits at most 5 seconds for the hub to answer, then logs either the endpoint or an
            // error.
            if(retval.Wait(TimeSpan.FromSeconds(5))) {
                logger.Info("Connected to SignalR Hub: " + retval.Result);
            } else {
                logger.Error("Could not retrieve SignalR Hub endpoint");
            }
        }

        void conn_Error(Exception obj) {
            if(obj is WebException) {
                try {
                    // For a web error, the server's response body is logged with the exception; if
                    // reading it fails, only the exception is logged.
                    var content = new System.IO.StreamReader(((WebException)obj).Response.GetResponseStream()).ReadToEnd();
                    logger.Error(content + Environment.NewLine + obj);
                } catch {
                    logger.Error(obj);
                }
            } else if(obj is AggregateException) {
                // Each inner exception is handled on its own, so nested web errors still have
                // their response bodies logged.
                foreach(var item in ((AggregateException)obj).InnerExceptions) conn_Error(item);
            } else {
                logger.Error(obj);
            }
        }



        public void Dispose() {
            if(conn != null) {
                // Handlers are detached before Stop, so the Disconnected change caused by Stop
                // does not queue a reconnect.
                conn.StateChanged -= conn_StateChanged;
                conn.Error -= conn_Error;
                conn.Stop(TimeSpan.FromSeconds(5));
                conn.Dispose();
                // A null conn also makes any running QueueConnect chain stop re-queuing.
                conn = null;
            }
        }
	}
}

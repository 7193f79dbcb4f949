using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.Threading;
using otpnet.Service;

namespace otpnet
{
    /// <summary>
    /// The server's side of one connected client: its session channel, its callback and the rooms
    /// it is in. Closed fires once when the session ends, however it ends.
    /// </summary>
    public class ClientChannel
    {
        private readonly IClientService Callback;
        private readonly IContextChannel Channel;
        private readonly object SyncRoot = new object();
        private int closed;
        private readonly ManualResetEvent Ended = new ManualResetEvent(false);

        public event Action<ClientChannel> Closed;

        public Client Client { get; private set; }
        public HashSet<string> Rooms { get; private set; }

        public bool Connected
        {
            get { return Channel.State == CommunicationState.Opened; }
        }

        /// <summary>
        /// session is the session's instance context: under Mono only it closes when the client goes.
        /// </summary>
        public ClientChannel(Client client, IClientService callback, IContextChannel channel, ICommunicationObject session)
        {
            Client = client;
            Callback = callback;
            Channel = channel;
            Rooms = new HashSet<string>();

            foreach (var item in new ICommunicationObject[] { channel, session })
            {
                item.Closed += Channel_Closed;
                item.Faulted += Channel_Closed;
            }
        }

        /// <summary>
        /// Calls the client; one call at a time, as the session channel takes them.
        /// </summary>
        public void Do(Action<IClientService> predicate)
        {
            lock (SyncRoot)
            {
                predicate(Callback);
            }
        }

        /// <summary>
        /// Gives the client until then to end the session itself, as NotifyOffline asks: a Mono client
        /// never learns that the server closed its session, and a NotifyOffline still on its way when
        /// the session closes is lost, so the client stayed on the dead session. Never throws.
        /// </summary>
        public void Close(DateTime until)
        {
            var left = until - DateTime.UtcNow;
            Ended.WaitOne(left > TimeSpan.Zero ? left : TimeSpan.Zero);
            try
            {
                Channel.Close();
            }
            catch (Exception ex)
            {
                Abort();
                Network.Log(LogLevel.Trace, "Failed to disconnect from client gracefully: {0}", ex);
            }
        }

        /// <summary>
        /// Never throws, unlike Mono's Abort on a session whose socket is already shut down.
        /// </summary>
        public void Abort()
        {
            try
            {
                Channel.Abort();
            }
            catch (Exception ex)
            {
                Network.Log(LogLevel.Trace, "Aborting the channel of client {0} failed: {1}", Client, ex.Message);
            }
        }

        private void Channel_Closed(object sender, EventArgs e)
        {
            if (Interlocked.Exchange(ref closed, 1) == 1)
            {
                return;
            }

            Ended.Set();
            var handler = Closed;
            if (handler != null)
            {
                handler(this);
            }
        }
    }
}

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

        public void Close()
        {
            Channel.Close();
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

            var handler = Closed;
            if (handler != null)
            {
                handler(this);
            }
        }
    }
}

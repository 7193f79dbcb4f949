/*
 * Client notices about connections. One announces a connected client and one a disconnected
 * client, each with that client's TransportAck; the third lists all connected clients.
 */
using AlneBex.ServiceModel.Transport.ToService;
using System;

namespace AlneBex.ServiceModel.Transport.ToClient
{
    [Serializable]
    [MessageLabel("Transport.ClientConnected")]
    public class TransportClientConnected
    {
        public TransportAck ClientAck { get; set; }
    }

    [Serializable]
    [MessageLabel("Transport.ClientDisconnected")]
    public class TransportClientDisconnected
    {
        public TransportAck ClientAck { get; set; }
    }

    [Serializable]
    [MessageLabel("Transport.ConnectedClients")]
    public class TransportConnectedClients
    {
        /// <summary>
        /// Plain array, null by default.
        /// </summary>
        public TransportAck[] Clients { get; set; }
    }
}

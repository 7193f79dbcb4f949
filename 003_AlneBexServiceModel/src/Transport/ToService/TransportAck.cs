/*
 * Client identity record with application name and version, client type and a Guid identifier,
 * labelled Transport.Ack.
 */
using AlneBex.ServiceModel.Transport;
using System;

namespace AlneBex.ServiceModel.Transport.ToService
{    
    [Serializable]
    [MessageLabel("Transport.Ack")]
    public class TransportAck
    {
        public string ApplicationName { get; set; }

        public string ApplicationVersion { get; set; }

        public TransportClientType ClientType { get; set; }

        public Guid ClientIdentifier { get; set; }
    }
}

using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization;
using otpnet.Discovery;

namespace otpnet
{
    /// <summary>
    /// A typed message posted to a room (see MessageType). The body travels serialized, so any
    /// serializable object can be sent; the server fills in ID and Sender.
    /// </summary>
    [DataContract]
    public class Message
    {
        private object body;

        [DataMember]
        public int ID { get; set; }

        [DataMember]
        public int Type { get; set; }

        [DataMember]
        public Scope Scope { get; set; }

        [DataMember]
        public Client Sender { get; set; }

        [DataMember]
        private byte[] Data { get; set; }

        public object Body
        {
            get
            {
                if (body == null && Data != null)
                {
                    body = Helpers.Deserialize(Helpers.Decompress(Data));
                }

                return body;
            }
            set
            {
                body = value;
                Data = Helpers.Compress(Helpers.Serialize(value));
            }
        }

        public T GetData<T>()
        {
            return (T)Body;
        }

        /// <summary>
        /// For a stream message (MessageType.Stream), whose body is the sender's endpoint: connects back to
        /// the sender, allows the transfer (else declines it) and makes Body the incoming data. The caller disposes it.
        /// </summary>
        internal Stream Open(bool allow)
        {
            var endpoint = (ProbeEndpoint)Body;
            var socket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            socket.Connect(endpoint.IPAddresses.Select(IPAddress.Parse).ToArray(), endpoint.Port);
            socket.Send(new byte[] { (byte)(allow ? 1 : 0) });

            var stream = new NetworkStream(socket, true);
            body = stream;
            return stream;
        }
    }
}

using System.Runtime.Serialization;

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
    }
}

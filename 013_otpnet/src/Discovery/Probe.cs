using System;
using System.Linq;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace otpnet.Discovery
{
    /// <summary>
    /// Used By Probe to indicate the requesting client's unicast reply information.
    /// </summary>
    [Serializable]
    internal class ProbeEndpoint
    {
        public string IPAddress { get; set; }
        [OptionalField(VersionAdded = 2)]
        public string[] IPAddresses;
        public int Port { get; set; }
        public string Upn { get; set; }
        public string Uri { get; set; }

        public override string ToString()
        {
            return string.Format("{0}:{1}", string.Join("|", IPAddresses) ?? "", Port);
        }

        public EndpointAddress CreateEndpointAddress()
        {
            if (Upn != null)
                return new EndpointAddress(new System.Uri(Uri), EndpointIdentity.CreateUpnIdentity(Upn));
            else
                return new EndpointAddress(new System.Uri(Uri));
        }

        [OnDeserialized]
        private void SetIPAddressesDefault(StreamingContext sc)
        {
            if (IPAddresses == null)
                IPAddresses = new string[] { IPAddress };
        }
    }

    [Serializable]
    internal class Probe
    {
        public string ID { get; private set; }
        public ProbeEndpoint ReplyTo { get; set; }
        public ProbeAction Verb { get; set; }
        public string Region { get; set; }
        public bool Broadcasted;

        public Probe()
        {
            ID = Guid.NewGuid().ToString("N");
        }
    }
}

using System;

namespace otpnet.Discovery
{
    [Serializable]
    internal class ProbeMatch
    {
        public ProbeEndpoint Endpoint { get; set; }
        public string ProbeID { get; set; }
    }
}

/*
 * Defines string labels for transport messages, grouped by direction: labels sent to clients and
 * labels sent to the service.
 */
namespace AlneBex.ServiceModel.Transport
{
    public static class TransportMessageLabels
    {
        /// <summary>
        /// These are const fields, so assemblies that use them compile the string values in, and a
        /// changed value reaches them only after they are rebuilt.
        /// </summary>
        public static class ToClient
        {
            public const string ClientConnected = "Transport.ClientConnected";
            public const string ClientDisconnected = "Transport.ClientDisconnected";
            public const string ConnectedClients = "Transport.ConnectedClients";
            public const string IXTEVEXError = "Transport.IXTEVEXError";
        }

        public static class ToService
        {
            public const string Acknowledgement = "Transport.Ack";
            public const string TestIXTEVEXConnection = "Transport.TestIXTEVEXConnection";
        }
    }
}

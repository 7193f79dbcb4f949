/*
 * Pairs an accepted TcpClient with the counter-based id its listener assigned.
 */
using System.Net;
using System.Net.Sockets;

namespace otpnetFileSystem
{
    public class TCPConnection
    {
        public TcpClient Client { get; set; }
        public int ConnectionID { get; set; }
        public IPAddress OriginIP { get; set; }
    }
}

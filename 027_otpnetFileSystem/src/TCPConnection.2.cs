using System.Net.Sockets;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;

namespace otpnetFileSystem
{
    /// <summary>
    /// OTP Secure File Sender Service
    /// </summary>
    public class TCPConnection
    {
        /// <summary>
        /// Gets or sets the client.
        /// </summary>
        /// <value>
        /// The client.
        /// </value>
        public System.Net.Sockets.TcpClient Client { get; set; }
        /// <summary>
        /// Gets or sets the connection ID.
        /// </summary>
        /// <value>
        /// The connection ID.
        /// </value>
        public int ConnectionID { get; set; }
  
    }
}

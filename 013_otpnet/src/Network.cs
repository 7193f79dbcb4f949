using System;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Threading.Tasks;

namespace otpnet
{
    /// <summary>
    /// The process's place on the otpnet network: its registration (domain, application, employee),
    /// the general room every joined client is in, and the log every part of otpnet writes to.
    /// </summary>
    public static class Network
    {
        private const string GeneralRoomName = "General";

        public static event LoggedHandler Logged;

        /// <summary>
        /// NetworkChange.NetworkAvailabilityChanged, taken once for the process: Mono's NetworkChange
        /// drops its watcher, and can bring the process down, when one of several handlers is removed.
        /// </summary>
        public static event NetworkAvailabilityChangedEventHandler AvailabilityChanged;

        /// <summary>
        /// Registration sent to the server by every channel this process opens; empty (no domain)
        /// until Join.
        /// </summary>
        public static Registration My { get; private set; } = new Registration(null, null, 0);

        static Network()
        {
            NetworkChange.NetworkAvailabilityChanged += (sender, e) => AvailabilityChanged?.Invoke(sender, e);
        }

        public static Room GeneralRoom { get; private set; }

        public static bool Joined
        {
            get { return GeneralRoom != null && (GeneralRoom.Joined || GeneralRoom.Subscribed); }
        }

        public static bool Connected
        {
            get { return GeneralRoom != null && GeneralRoom.Connected; }
        }

        /// <summary>
        /// UDP port on which servers and clients exchange discovery probes (registry "otpnetDiscoveryPort").
        /// </summary>
        public static int DiscoveryPort
        {
            get { return OtpnetRegHelper.GetKeyValue<int>("otpnetDiscoveryPort", 10177, false); }
        }

        /// <summary>
        /// IPv4 addresses this machine is reached at, the first preferred. Only loopback when the
        /// registry setting "otpnetServer" names this machine by a loopback alias, so that servers
        /// bind, and discovery travels, on 127.0.0.1 alone.
        /// </summary>
        public static IPAddress[] IPAddresses
        {
            get
            {
                string server = OtpnetRegHelper.GetKeyValue<string>("otpnetServer", "", false).ToLower();
                if (server == "127.0.0.1" || server == "localhost" || server == ".")
                {
                    return new[] { IPAddress.Loopback };
                }

                var addresses = NetworkInterface.GetAllNetworkInterfaces()
                    .Where(x => x.OperationalStatus == OperationalStatus.Up && x.NetworkInterfaceType != NetworkInterfaceType.Loopback)
                    .SelectMany(x => x.GetIPProperties().UnicastAddresses)
                    .Select(x => x.Address)
                    .Where(x => x.AddressFamily == AddressFamily.InterNetwork)
                    .ToArray();

                return addresses.Length > 0 ? addresses : new[] { IPAddress.Loopback };
            }
        }

        /// <summary>
        /// Registers this process on a domain (see Domain.From) and joins the general room, or only
        /// subscribes to it (receiving, not posting) when subscribe is set. The task ends when the
        /// server has taken the room join.
        /// </summary>
        public static Task Join(string domain, string application, int employee, string region = null, bool subscribe = false)
        {
            if (Joined)
            {
                throw new InvalidOperationException("The network has already been joined.");
            }

            My = new Registration(domain, application, employee);
            GeneralRoom = new Room(GeneralRoomName, region);

            return subscribe ? GeneralRoom.Subscribe() : GeneralRoom.Join();
        }

        public static void Leave()
        {
            var room = GeneralRoom;
            if (room != null)
            {
                if (room.Joined)
                {
                    room.Leave();
                }
                else if (room.Subscribed)
                {
                    room.Unsubscribe();
                }
            }

            GeneralRoom = null;
            My = new Registration(null, null, 0);
        }

        public static void Log(LogLevel level, string message, params object[] args)
        {
            var handler = Logged;
            if (handler != null)
            {
                handler(level, args.Length == 0 ? message : string.Format(message, args));
            }
        }

        public static void Log(Exception ex)
        {
            Log(LogLevel.Error, "{0}", ex);
        }
    }
}

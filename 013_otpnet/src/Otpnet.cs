using System;
using System.Security.Principal;
using System.ServiceModel;

namespace otpnet
{
    public delegate void ConnectionChangedHandler(EndpointAddress endpoint);

    public delegate void MessageReceivedHandler(Message message);

    public delegate void ErrorHandler(Exception ex);

    public delegate void LoggedHandler(LogLevel level, string message);

    public delegate void ClientJoinHandler(Client client);

    public delegate void ClientLeaveHandler(Client client);

    /// <summary>
    /// Indicates the mode in which the client is currently connected to the server.
    /// </summary>
    public enum ConnectionMode
    {
        /// <summary>
        /// Client is not connected to the server.
        /// </summary>
        None = 0,
        /// <summary>
        /// Client has joined to the server. All create client connections can used.
        /// </summary>
        Join = 1,
        /// <summary>
        /// Client has subscribed to the server. Only hosted client connections can used.
        /// </summary>
        Subscribe = 2
    }

    /// <summary>
    /// Indicates the type of log messages otpnet will dispatch.
    /// </summary>
    public enum LogLevel
    {
        /// <summary>
        /// Errors Only
        /// </summary>
        Error = 1,
        /// <summary>
        /// Errors + Warnings
        /// </summary>
        Warn = 2,
        /// <summary>
        /// Errors + Warnings + Information
        /// </summary>
        Info = 3,
        /// <summary>
        /// Errors + Warnings + Information + Debug
        /// </summary>
        Debug = 4,
        /// <summary>
        /// Errors + Warnings + Information + Debug + Trace (Does Not Re-Use Serialized Objects)
        /// </summary>
        Trace = 5
    }

    /// <summary>
    /// Identies the applications that are known to use otpnet by name.
    /// </summary>
    public static class Application
    {
        /// <summary>
        /// Practice Management
        /// </summary>
        public const string PracticeManagement = "practice";

        /// <summary>
        /// Outlook Sync Client
        /// </summary>
        public const string OutlookSync = "outlook3";

        /// <summary>
        /// AIMI
        /// </summary>
        public const string Aimi = "aimi";

        /// <summary>
        /// OTP Web Service
        /// </summary>
        public const string PortalService = "cytelor";
    }
}

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Defines standard log levels that can be used when logging messages
    /// </summary>
    public enum LogLevel
    {
        /// <summary>
        /// No logging
        /// </summary>
        None = 0,

        /// <summary>
        /// Log Fatal messages. Also disables all of the logging levels below this one.
        /// </summary>
        Fatal,

        /// <summary>
        /// Log Error messages. Also disables all of the logging levels below this one.
        /// </summary>
        Error,

        /// <summary>
        /// Log Warning messages. Also disables all of the logging levels below this one.
        /// </summary>
        Warning,

        /// <summary>
        /// Log Info messages. Also disables all of the logging levels below this one.
        /// </summary>
        Info,

        /// <summary>
        /// Log Debug messages. Also disables all of the logging levels below this one.
        /// </summary>
        Debug,

        /// <summary>
        /// Log Trace messages. This should never be disabled in the driver. There should always
        /// be the capability to enable trace.
        /// </summary>
        Trace
    }
}

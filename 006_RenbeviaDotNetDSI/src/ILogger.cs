using System;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// A logger is used to write logs of various levels.
    /// Logger implementors should be aware of threading.
    /// </summary>
    public interface ILogger : IDisposable
    {
        /// <summary>
        /// Indicates whether logging is currently enabled and whether or not logs will be written
        /// </summary>
        bool IsEnabled { get; }

        /// <summary>
        /// Gets the log level of this logger
        /// </summary>
        LogLevel Level { get; set; }

        /// <summary>
        /// Sets the delegate function to be notified by the external logging facility that a log level is changed
        /// </summary>
        LogLevelChangedHandler LogLevelChangedHandler { set; }

        /// <summary>
        /// Gets the log namespace used to identify logs for this logger. Can be null or empty.
        /// </summary>
        string LogNamespace { get; set; }

        #region Debug Methods

        /// <summary>
        /// Writes a Debug log message using the specified text and provides package, class, and method names
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        /// <param name="message">The message text</param>
        void LogDebug(string packageName, string className, string methodName, string message);

        #endregion

        #region Error Methods

        /// <summary>
        /// Writes an Error log message using the specified text and provides package, class, and method names
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        /// <param name="message">The message text</param>
        void LogError(string packageName, string className, string methodName, string message);

        #endregion

        #region Fatal Methods

        /// <summary>
        /// Writes a Fatal log message using the specified text and provides package, class, and method names
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        /// <param name="message">The message text</param>
        void LogFatal(string packageName, string className, string methodName, string message);

        #endregion

        #region Function Methods

        /// <summary>
        /// Writes a Function log message using the specified text and provides package, class, and method names
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        void LogFunctionEntrance(string packageName, string className, string methodName);

        /// <summary>
        /// Writes a Function log message using the specified text, provides package, class, and method names,
        /// and specifies the log level of the function log
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        /// <param name="level">The log level of the function log</param>
        void LogFunctionEntrance(string packageName, string className, string methodName, LogLevel level);

        #endregion

        #region Info Methods

        /// <summary>
        /// Writes an Information log message using the specified text and provides package, class, and method names
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        /// <param name="message">The message text</param>
        void LogInfo(string packageName, string className, string methodName, string message);

        #endregion

        #region Trace Methods

        /// <summary>
        /// Writes a Trace log message using the specified text and provides package, class, and method names
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        /// <param name="message">The message text</param>
        void LogTrace(string packageName, string className, string methodName, string message);

        #endregion

        #region Warning Methods

        /// <summary>
        /// Writes a Warning log message using the specified text and provides package, class, and method names
        /// </summary>
        /// <param name="packageName">The name of the package</param>
        /// <param name="className">The name of the class</param>
        /// <param name="methodName">The name of the method</param>
        /// <param name="message">The message text</param>
        void LogWarning(string packageName, string className, string methodName, string message);

        #endregion
    }
}

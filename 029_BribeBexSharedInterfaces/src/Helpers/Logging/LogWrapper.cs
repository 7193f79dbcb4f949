/*
 * Wraps a single NLog logger that writes to a rolling file under the user's application-data
 * folder. The static constructor builds and activates the process-wide NLog configuration once,
 * before any instance is used, and stores the logger in a static field, so every instance writes
 * through the same logger. Each level method checks whether its level is enabled, prefixes the
 * message with the caller's file name and member name, and forwards it. The minimum level comes
 * from the BribeBexDebugLevel environment variable, which is read only during that one-time setup.
 */
using System;
using System.IO;
using System.Runtime.CompilerServices;
using NLog;
using NLog.Config;
using NLog.Targets;

namespace BribeBex.SharedInterfaces.Helpers.Logging
{
    public class LogWrapper: ILogWrapper, IDisposable
    {
        /// <summary>
        /// Static Logger instance
        /// </summary>
        private static Logger _logger;

        /// <summary>
        /// Static constructor which sets up logging config
        /// </summary>
        static LogWrapper()
        {
            //Setup global logging configuration
            SetupLoggingConfiguration();
        }
 
       /// <summary>
        /// Destructor to take care of performing any cleanup operations
        /// </summary>
        ~LogWrapper()
        {
            Dispose(true);
        }

        /// <summary>
        /// Logging Wrapper for Info. [If needed, will append calling method name to the message]
        /// </summary>
        /// <param name="message"></param>
        public void Info(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "")
        {
            // Checking the level first skips building the formatted string when the level is
            // filtered out; the other level methods follow the same pattern.
            if (_logger.IsInfoEnabled)
            {
                message = GetFormattedMessage(message, memberName, filePath);
                _logger.Info(message);
            }
        }

        public void Warn(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "")
        {
            if (_logger.IsWarnEnabled)
            {
                message = GetFormattedMessage(message, memberName, filePath);
                _logger.Warn(message);
            }
        }
        public void Trace(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "")
        {
            if (_logger.IsTraceEnabled)
            {
                message = GetFormattedMessage(message, memberName, filePath);
                _logger.Trace(message);

            }
        }
        public void Error(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "")
        {
            if (_logger.IsErrorEnabled)
            {
                message = GetFormattedMessage(message, memberName, filePath);
                _logger.Error(message);

            }
        }
        public void Error(string message, Exception ex, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "")
        {
            if (_logger.IsErrorEnabled)
            {
                message = GetFormattedMessage(message, memberName, filePath);
                // NLog's exception overload lets the layout append the exception's full text on a
                // new line.
                _logger.Error(ex, message);
            }
        }
        public void Debug(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "")
        {
            if (_logger.IsDebugEnabled)
            {
                message = GetFormattedMessage(message, memberName, filePath);
                _logger.Debug(message);
            }
        }

        public void Fatal(string message, [CallerMemberName]string memberName = "", [CallerFilePath]string filePath = "")
        {
            if (_logger.IsFatalEnabled)
            {
                message = GetFormattedMessage(message, memberName, filePath);
                _logger.Fatal(message);
            }
        }

        /// <summary>
        /// Keeps only the file name, without folder or extension. For example, filePath
        /// C:\src\CSDKTelemetryMgr.cs, memberName RecordData and message Problem occurred yield
        /// CSDKTelemetryMgr | RecordData | Problem occurred.
        /// </summary>
        private string GetFormattedMessage(string message, string memberName, string callerFilePath)
        {
            string fileNameOnly = Path.GetFileNameWithoutExtension(callerFilePath);
            return fileNameOnly + " | " + memberName + " | " + message;
        }

        /// <summary>
        ///  Helper function to setup a configuration
        /// </summary>
        private static void SetupLoggingConfiguration()
        {
            // Step 1. Create configuration     
            var config = new LoggingConfiguration();

            // Step 2. Create targets and add them to the configuration

            // Targets where to log to: File
            var directory = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ExampleVendor\\BribeBex\\");
            // The directory already ends in a backslash, so plain concatenation gives
            // ...\BribeBex\BribeBex.log inside the application-data folder.
            var fileName = directory + "BribeBex.log";
            // Once the file passes 10,240,000 bytes it is archived with rolling numbers. Each line
            // holds the timestamp, the upper-case level and the message.
            var logfile = new FileTarget() { FileName = fileName, ArchiveNumbering = NLog.Targets.ArchiveNumberingMode.Rolling, ArchiveAboveSize = 10240000, Layout = "${longdate} | ${level:uppercase=true} | ${message}${onexception:${newline}${exception:format=tostring}}" };
            config.AddTarget("logfile", logfile);

            // Lower-casing makes the level names case-insensitive. The null-conditional leaves
            // envSetting null when the variable is unset.
            var envSetting = Environment.GetEnvironmentVariable("BribeBexDebugLevel")?.ToLower();
            // Step 3. Define rules
            var minLogLevel = LogLevel.Error;  
            // Unset, blank or unrecognized values keep the Error default; for example, DEBUG
            // selects Debug, while verbose stays at Error.
            if (!string.IsNullOrWhiteSpace(envSetting))
            {
                switch (envSetting)
                {
                    case "trace": minLogLevel = LogLevel.Trace; break;
                    case "debug": minLogLevel = LogLevel.Debug; break;
                    case "info": minLogLevel = LogLevel.Info; break;
                    case "warn": minLogLevel = LogLevel.Warn; break;
                    case "error": minLogLevel = LogLevel.Error; break;
                    case "fatal": minLogLevel = LogLevel.Fatal; break;
                    case "off": minLogLevel = LogLevel.Off; break;
                }
            }
            
            // The * pattern applies the minimum level to every logger name, so all output goes to
            // the one file target.
            var ruleLogFile = new LoggingRule("*", minLogLevel, logfile);
            config.LoggingRules.Add(ruleLogFile);

            // Step 4. Activate the configuration
            LogManager.Configuration = config;
            // The logger is fetched after the configuration is assigned. That assignment is
            // process-wide, so other NLog loggers in the process also follow these rules.
            _logger = LogManager.GetLogger("BribeBex");         
        }
        #region Disposable Implementation
        /// <summary>
        /// Set when the object is disposed
        /// </summary>
        private bool disposed = false;

        /// <summary>
        /// Dispose
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disposable pattern functionality
        /// </summary>
        /// <param name="disposing"></param>
        protected void Dispose(bool disposing)
        {
            if (disposed || disposing) return;

            disposed = true;
        }

        #endregion
    }
}

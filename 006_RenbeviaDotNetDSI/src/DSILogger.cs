using System;
using System.Diagnostics;
using System.IO;
using System.Security;
using System.Threading;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// A logging class.
    /// </summary>
    public class DSILogger : ILogger
    {
        /// <summary>
        /// The maximum number of times to retry file write.
        /// </summary>
        private const int MAX_LOG_RETRIES = 100;

        private const string REGISTRY_PATH_VALUE = "LogPath";
        private const string REGISTRY_LEVEL_VALUE = "LogLevel";
        private const string REGISTRY_NAMESPACE_VALUE = "LogNamespace";

        private readonly string m_FileName;

        /// <summary>
        /// Creates a default logger instance. Checks the registry to find where and what level the user would
        /// like the log file to be created at.
        /// </summary>
        /// <param name="fileName">The name of the log file to be created.</param>
        public DSILogger(String fileName)
        {
            // Log level and namespace are read before the path so a path failure can force the
            // level to None afterwards.
            Utilities.NullCheck("fileName", fileName);

            // set log level
            SetLoggingLevel();

            // set namespace
            try
            {
                // Any registry value that is not a string, or a read error, leaves the namespace
                // empty, which IsInNamespace treats as matching every package.
                string logNamespace = Utilities.GetDriverRegistryValue(REGISTRY_NAMESPACE_VALUE) as string;
                if (logNamespace != null)
                {
                    LogNamespace = logNamespace;
                }
                else
                {
                    LogNamespace = "";
                }
            }

            catch
            {
                LogNamespace = "";
            }

            try
            {
                // add path and fileName
                if (Path.IsPathRooted(fileName))
                {
                    m_FileName = fileName;
                }
                else
                {
                    string loggingPath = GetLoggingPath();
                    if (!String.IsNullOrEmpty(loggingPath))
                    {
                        // An empty path means the name is combined with "" and resolved against
                        // the current directory.
                        Directory.CreateDirectory(loggingPath);
                    }
                    m_FileName = Path.Combine(loggingPath, fileName);
                }
            }
            catch
            {
                // Any failure building the path turns logging off, so WriteLogLine is never
                // reached with an unset file name.
                Level = LogLevel.None;
            }
        }

        public bool IsEnabled
        {
            get
            {
                return LogLevel.None != Level;
            }
        }

        private LogLevel m_LogLevel;

        public LogLevel Level
        {
            get
            {
                return m_LogLevel;
            }

            set
            {
                // The handler only fires on a real change; setting the same level again is silent.
                if (m_LogLevel != value)
                {
                    m_LogLevel = value;
                    if (LogLevelChangedHandler != null)
                    {
                        LogLevelChangedHandler(value);
                    }
                }
            }
        }

        /// <summary>
        /// Write-only from outside; assigned after construction, so it never sees the level set in
        /// the constructor.
        /// </summary>
        public LogLevelChangedHandler LogLevelChangedHandler { private get; set; }

        public string LogNamespace { get; set; }

        /// <summary>
        /// The destructor.
        /// This current location will be out of use after the log is changed to a singleton object.
        /// </summary>
        public void Dispose()
        {
        }

        /// <summary>
        /// Logs a message at the debug level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="message">The message of the log call.</param>
        public void LogDebug(String packageName, String className, String methodName, String message)
        {
            if (IsInLevel(LogLevel.Debug) && IsInNamespace(packageName))
            {
                WriteLogLine(LogLevel.Debug, packageName, className, methodName, message);
            }
        }

        /// <summary>
        /// Logs a message at the error level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="message">The message of the log call.</param>
        public void LogError(String packageName, String className, String methodName, String message)
        {
            if (IsInLevel(LogLevel.Error) && IsInNamespace(packageName))
            {
                WriteLogLine(LogLevel.Error, packageName, className, methodName, message);
            }
        }

        /// <summary>
        /// Logs a message at the fatal level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="message">The message of the log call.</param>
        public void LogFatal(String packageName, String className, String methodName, String message)
        {
            if (IsInLevel(LogLevel.Fatal) && IsInNamespace(packageName))
            {
                WriteLogLine(LogLevel.Fatal, packageName, className, methodName, message);
            }
        }

        /// <summary>
        /// Logs a message at the debug level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        public void LogFunctionEntrance(String packageName, String className, String methodName)
        {
            if (IsInLevel(LogLevel.Debug) && IsInNamespace(packageName))
            {
                // An empty message makes WriteLogLine use the form without a colon.
                WriteLogLine(LogLevel.Debug, packageName, className, methodName, "");
            }
        }

        /// <summary>
        /// Logs a message at the desired level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="level">The level of the error message.</param>
        public void LogFunctionEntrance(String packageName, String className, String methodName, LogLevel level)
        {
            if (IsInLevel(level) && IsInNamespace(packageName))
            {
                WriteLogLine(level, packageName, className, methodName, "");
            }
        }

        /// <summary>
        /// Logs a message at the info level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="message">The message of the log call.</param>
        public void LogInfo(String packageName, String className, String methodName, String message)
        {
            if (IsInLevel(LogLevel.Info) && IsInNamespace(packageName))
            {
                WriteLogLine(LogLevel.Info, packageName, className, methodName, message);
            }
        }

        /// <summary>
        /// Logs a message at the trace level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="message">The message of the log call.</param>
        public void LogTrace(String packageName, String className, String methodName, String message)
        {
            if (IsInLevel(LogLevel.Trace) && IsInNamespace(packageName))
            {
                WriteLogLine(LogLevel.Trace, packageName, className, methodName, message);
            }
        }

        /// <summary>
        /// Logs a message at the warning level.
        /// </summary>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="message">The message of the log call.</param>
        public void LogWarning(String packageName, String className, String methodName, String message)
        {
            if (IsInLevel(LogLevel.Warning) && IsInNamespace(packageName))
            {
                WriteLogLine(LogLevel.Warning, packageName, className, methodName, message);
            }
        }

        /// <summary>
        /// Reads the registry to find the user's desired logging path.
        /// If none found, returns empty string.
        /// </summary>
        private static string GetLoggingPath()
        {
            try
            {
                // Non-string registry values are treated like a missing one.
                var path = Utilities.GetDriverRegistryValue(REGISTRY_PATH_VALUE) as string;

                if (path == null)
                {
                    return "";
                }

                // append Path separator to end of path
                if (!String.IsNullOrEmpty(path) &&
                    !path.EndsWith(Path.DirectorySeparatorChar.ToString()))
                {
                    path += Path.DirectorySeparatorChar;
                }

                return path;
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Checks and compares the input log level with the current logging level.
        /// </summary>
        /// <param name="level">The level to be tested</param>
        private bool IsInLevel(LogLevel level)
        {
            // None is the lowest value, so without the second test a None message would pass at
            // any level.
            return level <= Level && level != LogLevel.None; // LogLevel.None is 0; is part of public API
        }

        /// <summary>
        /// Checks and compares the input log namespace with the current logging namespace.
        ///
        /// <param name="namespaceStr">The namespace to be tested</param>
        /// </summary>
        private bool IsInNamespace(String namespaceStr)
        {
            // A prefix match ignoring case: namespace "Pel" accepts "Renbevia.DotNetDSI".
            // packageName must not be null or this throws.
            return namespaceStr.IndexOf(LogNamespace, StringComparison.OrdinalIgnoreCase) == 0;
        }

        /// <summary>
        /// Reads the registry to find the user's desired logging level.
        /// If none found, logging is turned off.
        /// </summary>
        private void SetLoggingLevel()
        {
            // Read in the registry log level
            try
            {
                // Read the log level from the registry
                object levelValue = Utilities.GetDriverRegistryValue(REGISTRY_LEVEL_VALUE);

                // No log level defined. Default to None
                if (levelValue == null)
                {
                    Level = LogLevel.None;
                    return;
                }

                var levelString = levelValue.ToString();

                try
                {
                    // Numbers are clamped: below 0 gives None, above 6 gives Trace, so values
                    // within 0 to 6 are cast directly.
                    int level = Int32.Parse(levelString);
                    if (level < 0)
                    {
                        Level = LogLevel.None;
                    }
                    else if (level > 6)
                    {
                        Level = LogLevel.Trace;
                    }
                    else
                    {
                        Level = (LogLevel)level;
                    }
                }
                catch
                {
                    // Set to None first so an unmatched or unparsable name leaves logging off.
                    Level = LogLevel.None;

                    // Check if value is a valid log level string
                    levelString = levelString.ToLower();
                    switch (levelString)
                    {
                        case "fatal":
                            Level = LogLevel.Fatal;
                            break;
                        case "error":
                            Level = LogLevel.Error;
                            break;
                        case "warning":
                            Level = LogLevel.Warning;
                            break;
                        case "info":
                            Level = LogLevel.Info;
                            break;
                        case "debug":
                            Level = LogLevel.Debug;
                            break;
                        case "trace":
                            Level = LogLevel.Trace;
                            break;
                        default:
                            Level = LogLevel.None;
                            break;
                    }
                }
            }
            catch
            {
                // If any errors occur while reading the registry, default the log level to Trace so we can debug
                Level = LogLevel.Trace;
            }
        }

        /// <summary>
        /// A log message writer.
        /// </summary>
        /// <param name="level">The level of the error message.</param>
        /// <param name="packageName">The package name of the log call.</param>
        /// <param name="className">The class name of the log call.</param>
        /// <param name="methodName">The method name of the log call.</param>
        /// <param name="message">The message of the log call.</param>
        private void WriteLogLine(LogLevel level, String packageName,
                                  String className, String methodName,
                                  String message
            )
        {
            // Use fractional precision to show when queries are resubmitted at the same time
            var formattedTime = DateTime.Now.ToString("MMM dd HH:mm:ss.fff");
            // Level name padded to 8 characters, with no separator before the thread id that
            // follows.
            formattedTime = formattedTime + string.Format(" {0,-8}", level.ToString().ToUpper());
            if (String.IsNullOrEmpty(message))
            {
                formattedTime = formattedTime + string.Format("{0} {1}.{2}.{3}", Thread.CurrentThread.ManagedThreadId,
                                                              packageName, className, methodName);
            }
            else
            {
                formattedTime = formattedTime + string.Format("{0} {1}.{2}.{3}: {4}",
                                                              Thread.CurrentThread.ManagedThreadId, packageName,
                                                              className, methodName, message);
            }

            formattedTime = formattedTime + Environment.NewLine;

            // The file is opened and closed for every line so other processes can write to it
            // between calls.
            for (int numRetries = 0; ; )
            {
                try
                {
                    using (var writer = new StreamWriter(m_FileName, true))
                    {
                        writer.Write(formattedTime);
                        // The break sits inside the using block, so the writer is disposed and the
                        // text flushed before leaving the loop.
                        break;
                    }
                }
                catch (IOException)
                {
                    // After 100 failed attempts, roughly a second of waiting, the IOException
                    // reaches the caller; other exceptions are not retried.
                    if (MAX_LOG_RETRIES <= ++numRetries)
                    {
                        throw;
                    }

                    Thread.Sleep(10); // log file apparently busy. wait a little bit to let whoever's using it to release it ASAP
                }
            }
        }
    }
}

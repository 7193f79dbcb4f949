using System;
using System.Reflection;
using System.Collections;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Provides utilities for logging.
    /// </summary>
    public static class LogUtilities
    {
        //------------------------------------------------------------------
        // Static Methods
        //------------------------------------------------------------------
        #region Methods and static methods

        /// <summary>
        /// Writes a debug message to the log.
        /// </summary>
        /// <param name="log">Logger to be written to.</param>
        /// <param name="message">The message that will be written to the log.</param>
        /// <exception cref="System.ArgumentNullException">Thrown when log is null.</exception>
        public static void LogDebug(ILogger log, string message)
        {
            Utilities.NullCheck("log", log);

            // The level is checked before the stack walk because building a StackTrace is costly
            // and is skipped when the message would be dropped anyway.
            if (!ShouldLogLevel(log, LogLevel.Debug))
            {
                return;
            }

            // Frame 1 is the method that called this helper, so inlining or adding a wrapper
            // between them changes which method gets reported.
            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            // The filter is a case-insensitive prefix match on the caller's namespace; for a
            // method with no declaring type DeclaringType is null and this line throws.
            if (!ShouldLogNamespace(log, Method.DeclaringType.Namespace))
            {
                return;
            }

            string strFunctionName = Method.Name;
            if (Method.IsConstructor)
            {
                // Constructors report their class name instead of ".ctor".
                strFunctionName = Method.DeclaringType.Name;
            }

            log.LogDebug(Method.DeclaringType.Namespace, Method.DeclaringType.Name, strFunctionName, message);

        }

        /// <summary>
        /// Writes an error message to the log based off the message in the exception.
        /// </summary>
        /// <param name="log">Logger to be written to.</param>
        /// <param name="e">The exception that contains the message that will be written to the log.</param>
        public static void LogError(ILogger log, Exception e)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Error))
            {
                return;
            }

            // The null check on e comes after the level check, so a null exception only throws
            // when error logging is enabled.
            Utilities.NullCheck("e", e);

            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            if (!ShouldLogNamespace(log, Method.DeclaringType.Namespace))
            {
                return;
            }

            string strFunctionName = Method.Name;
            if (Method.IsConstructor)
            {
                strFunctionName = Method.DeclaringType.Name;
            }

            // The stack trace is appended on its own line, and it is empty for an exception that
            // was never thrown.
            log.LogError(Method.DeclaringType.Namespace, Method.DeclaringType.Name, strFunctionName, e.Message + Environment.NewLine + e.StackTrace);
        }

        /// <summary>
        /// Writes an error message to the log.
        /// </summary>
        /// <param name="log">Logger to be written to.</param>
        /// <param name="message">The message that will be written to the log.</param>
        public static void LogError(ILogger log, string message)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Error))
            {
                return;
            }

            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            if (!ShouldLogNamespace(log, Method.DeclaringType.Namespace))
            {
                return;
            }

            string strFunctionName = Method.Name;
            if (Method.IsConstructor)
            {
                strFunctionName = Method.DeclaringType.Name;
            }

            log.LogError(Method.DeclaringType.Namespace, Method.DeclaringType.Name, strFunctionName, message);
        }
        
        /// <summary>
        /// Writes a fatal message to the log.
        /// </summary>
        /// <param name="log">Logger to be written to.</param>
        /// <param name="message">The message that will be written to the log.</param>
        public static void LogFatal(ILogger log, string message)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Fatal))
            {
                return;
            }

            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            if (!ShouldLogNamespace(log, Method.DeclaringType.Namespace))
            {
                return;
            }

            string strFunctionName = Method.Name;
            if (Method.IsConstructor)
            {
                strFunctionName = Method.DeclaringType.Name;
            }

            log.LogFatal(Method.DeclaringType.Namespace, Method.DeclaringType.Name, strFunctionName, message);

        }

        /// <summary>
        /// Logs the entrance of a function. The method that this is called from will be logged, with its provided parameters.
        /// </summary>
        /// <param name="log">Logger to write to.</param>
        /// <exception cref="System.ArgumentNullException">Thrown when log is null.</exception>
        public static void LogFunctionEntrance(ILogger log)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Trace))
            {
                return;
            }

            // Frame 1 is captured here, not in the internal helper, where it would be this method
            // instead of the caller.
            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            LogFunctionEntranceInternal(log, Method);
        }

        /// <summary>
        /// Logs the entrance of a function. The method that this is called from will be logged, with its provided parameters.
        /// </summary>
        /// <param name="log">Logger to write to.</param>
        /// <param name="parameters">The parameters to log for the function entrance.</param>
        /// <exception cref="System.ArgumentNullException">Thrown when log is null.</exception>
        public static void LogFunctionEntrance(ILogger log, params object[] parameters)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Trace))
            {
                return;
            }

            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            LogFunctionEntranceInternal(log, Method, parameters);
        }

        /// <summary>
        /// Internal function to log function entrance.
        /// </summary>
        /// <param name="log">Logger to write to.</param>
        /// <param name="method">The method of the function to log.</param>
        /// <param name="parameters">The parameters to log for the function entrance.</param>
        private static void LogFunctionEntranceInternal(ILogger log, MethodBase method, params object[] parameters)
        {
            string namespaceStr = "";
            string classStr = "";

            System.Text.StringBuilder strMessage;

            // Methods built at runtime can have no declaring type, so namespace and class are
            // recovered by splitting the method name on its last two periods.
            if (method.DeclaringType != null)
            {
                namespaceStr = method.DeclaringType.Namespace;
                classStr = method.DeclaringType.Name;

                if (method.IsConstructor)
                {
                    strMessage = new System.Text.StringBuilder(method.DeclaringType.Name);
                }
                else
                {
                    strMessage = new System.Text.StringBuilder(method.Name);
                }
            }
            else
            {
                string delegateName = method.Name;

                int lastIndexOfPeriod = delegateName.LastIndexOf('.');
                if (-1 != lastIndexOfPeriod)
                {
                    // For example a name "A.B.C.M" gives method "M", class "C" and namespace
                    // "A.B".
                    strMessage = new System.Text.StringBuilder(delegateName.Substring(lastIndexOfPeriod + 1));
                    delegateName = delegateName.Substring(0, lastIndexOfPeriod);

                    lastIndexOfPeriod = lastIndexOfPeriod = delegateName.LastIndexOf('.');
                    if (-1 != lastIndexOfPeriod)
                    {
                        classStr = delegateName.Substring(lastIndexOfPeriod + 1);
                        namespaceStr = delegateName.Substring(0, lastIndexOfPeriod);
                    }
                    else
                    {
                        classStr = delegateName;
                    }
                }
                else
                {
                    strMessage = new System.Text.StringBuilder(delegateName);
                }
            }

            // This filter runs on the derived namespace, so a method with no period in its name
            // has an empty namespace and passes only when LogNamespace is empty.
            if (!ShouldLogNamespace(log, namespaceStr))
            {
                return;
            }

            strMessage.Append("(");

            if (parameters != null)
            {
                bool firstParam = true;

                foreach (object param in parameters)
                {
                    if (!firstParam)
                    {
                        strMessage.Append(", ");
                    }
                    firstParam = false;

                    if (param is string)
                    {
                        // A value that passes 'is string' is never null, so null strings reach the
                        // final branch and still print "null".
                        if (param == null)
                        {
                            strMessage.Append("null");
                        }
                        else
                        {
                            strMessage.Append("\"").Append(param).Append("\"");
                        }
                    }
                    else if (param is System.Collections.IEnumerable)
                    {
                        strMessage.Append("<");

                        // The separator flag is reused for the elements and reset afterwards, so
                        // the next parameter still gets its ", " prefix.
                        firstParam = true;
                        foreach (object elem in (IEnumerable)param)
                        {
                            if (!firstParam)
                            {
                                strMessage.Append(", ");
                            }
                            firstParam = false;

                            strMessage.Append(elem == null ? "null" : elem);
                        }

                        firstParam = false;

                        strMessage.Append(">");
                    }
                    else
                    {
                        strMessage.Append(param == null ? "null" : param);
                    }
                }
            }

            strMessage.Append(")");

            log.LogFunctionEntrance(namespaceStr, classStr, strMessage.ToString());
        }

        /// <summary>
        /// Writes a informational message to the log.
        /// </summary>
        /// <param name="log">Logger to be written to.</param>
        /// <param name="message">The message that will be written to the log.</param>
        public static void LogInfo(ILogger log, string message)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Info))
            {
                return;
            }

            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            if (!ShouldLogNamespace(log, Method.DeclaringType.Namespace))
            {
                return;
            }

            string strFunctionName = Method.Name;
            if (Method.IsConstructor)
            {
                strFunctionName = Method.DeclaringType.Name;
            }

            log.LogInfo(Method.DeclaringType.Namespace, Method.DeclaringType.Name, strFunctionName, message);
        }

        /// <summary>
        /// Writes a trace message to the log.
        /// </summary>
        /// <param name="log">Logger to be written to.</param>
        /// <param name="message">The message that will be written to the log.</param>
        public static void LogTrace(ILogger log, string message)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Trace))
            {
                return;
            }

            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            if (!ShouldLogNamespace(log, Method.DeclaringType.Namespace))
            {
                return;
            }

            string strFunctionName = Method.Name;
            if (Method.IsConstructor)
            {
                strFunctionName = Method.DeclaringType.Name;
            }
           
            log.LogTrace(Method.DeclaringType.Namespace, Method.DeclaringType.Name, strFunctionName, message);

        }

        /// <summary>
        /// Writes a warning message to the log.
        /// </summary>
        /// <param name="log">Logger to be written to.</param>
        /// <param name="message">The message that will be written to the log.</param>
        public static void LogWarning(ILogger log, string message)
        {
            Utilities.NullCheck("log", log);

            if (!ShouldLogLevel(log, LogLevel.Warning))
            {
                return;
            }
  
            MethodBase Method = new System.Diagnostics.StackTrace().GetFrame(1).GetMethod();

            if (!ShouldLogNamespace(log, Method.DeclaringType.Namespace))
            {
                return;
            }

            string strFunctionName = Method.Name;
            if (Method.IsConstructor)
            {
                strFunctionName = Method.DeclaringType.Name;
            }

            log.LogWarning(Method.DeclaringType.Namespace, Method.DeclaringType.Name, strFunctionName, message);

        }

        /// <summary>
        /// Determines if the function should log at the log level.
        /// </summary>
        /// <param name="logger">Logger to be used.</param>
        /// <param name="level">The LogLevel to check against.</param>
        /// <returns>Whether or not the logger should log the message.</returns>
        public static bool ShouldLogLevel(ILogger logger, LogLevel level)
        {
            // Lower LogLevel values are more severe; a message is written when its level is at or
            // below the logger's configured level.
            return logger.IsEnabled && ((int)level <= (int)logger.Level);
        }
        
        /// <summary>
        /// Determines if the logger should log to the provided namespace.
        /// </summary>
        /// <param name="logger">Logger to be used.</param>
        /// <param name="namespaceStr">The namespace to check against.</param>
        /// <returns>Whether or not the logger should log the message.</returns>
        public static bool ShouldLogNamespace(ILogger logger, string namespaceStr)
        {
            // An empty LogNamespace matches every namespace, because IndexOf with an empty string
            // returns 0.
            return (namespaceStr ?? "").IndexOf(logger.LogNamespace, StringComparison.OrdinalIgnoreCase) == 0;
        }
        #endregion

    }
}

using System;
using System.Diagnostics;

namespace cytelor.Logging
{

    public static class LogFormatters
    {
        /// <summary>
        /// A message and an exception are joined as "message: exception". If only one is present it
        /// is returned alone. If neither is present the result is "".
        /// </summary>
        public static readonly Func<string, Exception, string> Default = (message, ex) =>
        {
            if (!String.IsNullOrEmpty(message))
            {
                if (ex != null)
                {
                    return string.Format("{0}: {1}", message, ex.ToString());
                }
                else
                {
                    return message;
                }
            }
            else
            {
                if (ex != null)
                    return ex.ToString();
                return "";
            }
        };
    }

    public class Logger : ILogger, INotifyLogEvent
    {
        public event CriticalExceptionHandler CriticalException;
        public event EventLoggedHandler EventLogged;

        /// <summary>
        /// Each event goes to the console as "[cytelor][yyyy-MM-dd HH:mm:ss] Level: message" in
        /// local time, then to any subscribers.
        /// </summary>
        public void Write<T>(TraceEventType eventType, T state, Exception exception, Func<T, Exception, string> formatter)
        {
            // generate the message
            var message = formatter(state, exception);

            // log to console
            Console.WriteLine("[cytelor]" + DateTime.Now.ToString("[yyyy-MM-dd HH:mm:ss] ") + eventType.ToString() + ": " + message);

            // for any critical exceptions
            // notify using the handler if provided
            if (eventType == TraceEventType.Critical && exception != null)
            {
                if (CriticalException != null)
                    CriticalException(exception);
            }

            // notify using the handler if provided
            if (EventLogged != null)
                EventLogged(eventType, message);
        }
    }
}

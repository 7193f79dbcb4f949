/*
 * Declares logging hooks. ILogger.Write passes a state and an exception to a caller's formatter,
 * which builds the message. INotifyLogEvent raises events for critical exceptions and for logged
 * entries.
 */
using System;

namespace cytelor.Logging
{
    /// <summary>
    /// Denotes a notifier of critical exceptions.
    /// </summary>
    public delegate void CriticalExceptionHandler(Exception ex);

    public delegate void EventLoggedHandler(System.Diagnostics.TraceEventType eventType, string message);

    public interface ILogger
    {
        void Write<T>(System.Diagnostics.TraceEventType eventType, T state, Exception exception, Func<T, Exception, string> formatter);
    }

    public interface INotifyLogEvent
    {
        event CriticalExceptionHandler CriticalException;
        event EventLoggedHandler EventLogged;
    }
}

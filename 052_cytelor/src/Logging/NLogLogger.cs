using System;
using System.Collections.Generic;
using Common.Logging;
using Common.Logging.Factory;

// ReSharper disable once CheckNamespace
namespace cytelor.Logging
{
    /// <summary>
    /// NLog Adapter.
    /// </summary>
    public class NLogLogger : AbstractLogger
    {
        private static readonly Dictionary<LogLevel, global::NLog.LogLevel> map;
        private static readonly Type declaringType;
        private readonly global::NLog.Logger logger;

        static NLogLogger()
        {
            // All eight Common.Logging levels are listed, so the lookup in WriteInternal never
            // misses. All has no NLog counterpart and maps to Trace, the lowest level.
            map = new Dictionary<LogLevel, global::NLog.LogLevel>
            {
                { LogLevel.All, global::NLog.LogLevel.Trace },
                { LogLevel.Debug, global::NLog.LogLevel.Debug },
                { LogLevel.Error, global::NLog.LogLevel.Error },
                { LogLevel.Fatal, global::NLog.LogLevel.Fatal },
                { LogLevel.Info, global::NLog.LogLevel.Info },
                { LogLevel.Off, global::NLog.LogLevel.Off },
                { LogLevel.Trace, global::NLog.LogLevel.Trace },
                { LogLevel.Warn, global::NLog.LogLevel.Warn }
            };
            // This is passed to NLog so that call-site information skips this wrapper's frame.
            declaringType = typeof(NLogLogger);
        }

        /// <summary>
        /// Creates a new <see cref="T:Logger"/> instance.
        /// </summary>
        public NLogLogger(global::NLog.Logger logger)
        {
            if (logger == null) throw new ArgumentNullException("logger");
            this.logger = logger;
        }


        /// <summary>
        /// Is debug logging enabled?
        /// </summary>
        public override bool IsDebugEnabled
        {
            get { return logger.IsDebugEnabled; }
        }

        /// <summary>
        /// Is error logging enabled?
        /// </summary>
        public override bool IsErrorEnabled
        {
            get { return logger.IsErrorEnabled; }
        }

        /// <summary>
        /// Is fatal logging enabled?
        /// </summary>
        public override bool IsFatalEnabled
        {
            get { return logger.IsFatalEnabled; }
        }

        /// <summary>
        /// Is info logging enabled?
        /// </summary>
        public override bool IsInfoEnabled
        {
            get { return logger.IsInfoEnabled; }
        }

        /// <summary>
        /// Is trace logging enabled?
        /// </summary>
        public override bool IsTraceEnabled
        {
            get { return logger.IsTraceEnabled; }
        }

        /// <summary>
        /// Is warn logging enabled?
        /// </summary>
        public override bool IsWarnEnabled
        {
            get { return logger.IsWarnEnabled; }
        }
        /// <summary>
        /// Writes the specified log level.
        /// </summary>
        /// <param name="level">The log level.</param>
        /// <param name="message">The message.</param>
        /// <param name="exception">The exception.</param>
        protected override void WriteInternal(LogLevel level, object message, Exception exception)
        {
            // The message is passed as the single argument to "{0}", so braces inside the message
            // text are never parsed as format placeholders.
            logger.Log(declaringType, new global::NLog.LogEventInfo(map[level], logger.Name, null, "{0}",
                new[] { message }, exception));
        }

    }

}

/*
 * Wraps one NLog logger behind Common.Logging's AbstractLogger. The Is*Enabled checks are read
 * straight from NLog. Each write the base class passes to WriteInternal becomes an NLog event at
 * the mapped level, carrying the message and any exception.
 */
using Common.Logging;
using Common.Logging.Factory;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Portal2.Bootstrapper.Logging
{
    public class NLogLogger : AbstractLogger
    {
        /// <summary>
        /// Passed as the wrapper type to NLog's Log so that call-site lookups skip this class's
        /// frames and report the real caller. MainModule's layouts use this for
        /// ${callsite-linenumber}.
        /// </summary>
        private static readonly Type declaringType;

        private readonly NLog.Logger logger;

        /// <summary>
        /// Common.Logging has an All level and NLog does not, so All maps to Trace, NLog's most
        /// verbose level. Each of Common.Logging's eight levels has an entry, so the lookup in
        /// WriteInternal finds a match.
        /// </summary>
        private static readonly Dictionary<Common.Logging.LogLevel, NLog.LogLevel> map = new Dictionary<Common.Logging.LogLevel, NLog.LogLevel>()
        {
            { LogLevel.All, NLog.LogLevel.Trace },
            { LogLevel.Debug, NLog.LogLevel.Debug },
            { LogLevel.Error, NLog.LogLevel.Error },
            { LogLevel.Fatal, NLog.LogLevel.Fatal },
            { LogLevel.Info, NLog.LogLevel.Info },
            { LogLevel.Off, NLog.LogLevel.Off },
            { LogLevel.Trace, NLog.LogLevel.Trace },
            { LogLevel.Warn, NLog.LogLevel.Warn },
        };

        static NLogLogger()
        {
            declaringType = typeof(NLogLogger);
        }

        public NLogLogger(NLog.Logger logger)
        {
            // A logger is required; every member below reads it without further checks.
            if (logger == null) throw new ArgumentNullException("logger");
            this.logger = logger;
        }

        public override bool IsDebugEnabled
        {
            get { return this.logger.IsDebugEnabled; }
        }

        public override bool IsErrorEnabled
        {
            get { return this.logger.IsErrorEnabled; }
        }

        public override bool IsFatalEnabled
        {
            get { return this.logger.IsFatalEnabled; }
        }

        public override bool IsInfoEnabled
        {
            get { return this.logger.IsInfoEnabled; }
        }

        public override bool IsTraceEnabled
        {
            get { return this.logger.IsTraceEnabled; }
        }

        public override bool IsWarnEnabled
        {
            get { return this.logger.IsWarnEnabled; }
        }

        protected override void WriteInternal(Common.Logging.LogLevel level, object message, Exception exception)
        {
            // The message is the single argument of a "{0}" format, so braces inside it are not
            // parsed as placeholders. The exception rides on the event, which lets the
            // ${onexception} layout part append it.
            this.logger.Log(declaringType, new NLog.LogEventInfo(map[level], logger.Name, null, "{0}", new object[] { message }, exception));
        }
    }
}

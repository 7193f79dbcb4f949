/*
 * Puts an NLog logger behind Common.Logging's AbstractLogger. The Is*Enabled checks pass straight
 * to the wrapped NLog logger, so they follow whatever NLog configuration is active. Each write
 * becomes an NLog event: a static table translates the level, and the message and exception are
 * carried through unchanged.
 */
using System;
using Common.Logging.Factory;
using LogLevel = Common.Logging.LogLevel;
using System.Collections.Generic;

namespace AlneBex.Bootstrapper.Logging
{
    public class NLogLogger : AbstractLogger
    {
        /// <summary>
        /// Passed to Logger.Log as the wrapper type, so NLog skips this class's frames when it
        /// works out the call site.
        /// </summary>
        private static readonly Type declaringType;

        /// <summary>
        /// Translates Common.Logging levels to NLog levels, with All mapped to Trace, NLog's
        /// lowest. A level that is not in this table makes WriteInternal throw
        /// KeyNotFoundException.
        /// </summary>
        private static readonly Dictionary<LogLevel, global::NLog.LogLevel> map = new Dictionary
                                                                                      <LogLevel,
                                                                                          global::NLog.LogLevel>
                                                                                  {
                                                                                      {LogLevel.All, global::NLog.LogLevel.Trace},
                                                                                      {LogLevel.Debug, global::NLog.LogLevel.Debug},
                                                                                      {LogLevel.Error, global::NLog.LogLevel.Error},
                                                                                      {LogLevel.Fatal, global::NLog.LogLevel.Fatal},
                                                                                      {LogLevel.Info, global::NLog.LogLevel.Info},
                                                                                      {LogLevel.Off, global::NLog.LogLevel.Off},
                                                                                      {LogLevel.Trace, global::NLog.LogLevel.Trace},
                                                                                      {LogLevel.Warn, global::NLog.LogLevel.Warn}
                                                                                  };

        private readonly global::NLog.Logger logger;

        static NLogLogger()
        {
            declaringType = typeof (NLogLogger);
        }
        /// <summary>
        /// Fails at construction when the logger is null, so later calls never reach a null logger.
        /// </summary>
        public NLogLogger(global::NLog.Logger logger)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("logger");
            }
            this.logger = logger;
        }

        /// <summary>
        /// Reads the wrapped logger's live state, so levels that the NLog rules disable report
        /// false here.
        /// </summary>
        public override bool IsDebugEnabled
        {
            get { return logger.IsDebugEnabled; }
        }

        public override bool IsErrorEnabled
        {
            get { return logger.IsErrorEnabled; }
        }

        public override bool IsFatalEnabled
        {
            get { return logger.IsFatalEnabled; }
        }

        public override bool IsInfoEnabled
        {
            get { return logger.IsInfoEnabled; }
        }

        public override bool IsTraceEnabled
        {
            get { return logger.IsTraceEnabled; }
        }

        public override bool IsWarnEnabled
        {
            get { return logger.IsWarnEnabled; }
        }

        protected override void WriteInternal(LogLevel level, object message, Exception exception)
        {
            // The message is passed as the single argument of a "{0}" template, so braces inside
            // it are never parsed as placeholders. For example, "a {b}" is written as it stands.
            logger.Log(declaringType, new global::NLog.LogEventInfo(map[level], logger.Name, null, "{0}", new[] {message}, exception));
        }
    }
}

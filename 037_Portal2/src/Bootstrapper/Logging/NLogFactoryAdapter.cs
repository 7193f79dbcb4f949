/*
 * Adapts an NLog LogFactory, built from the configuration passed in, to Common.Logging. The
 * caching base class calls CreateLogger for names it has not cached yet, and each result wraps the
 * NLog logger of that name in an NLogLogger.
 */
using Common.Logging;
using Common.Logging.Factory;
using System;
using System.Reflection;

namespace Portal2.Bootstrapper.Logging
{
    public class NLogFactoryAdapter : AbstractCachingLoggerFactoryAdapter, ILoggerFactoryAdapter
    {
        private readonly NLog.LogFactory _loggingFactory;

        public NLogFactoryAdapter(NLog.Config.LoggingConfiguration loggingConfiguration)
        {
            _loggingFactory = new NLog.LogFactory(loggingConfiguration);
        }

        protected override Common.Logging.ILog CreateLogger(string name)
        {
            return new NLogLogger(_loggingFactory.GetLogger(name));
        }

        /// <summary>
        /// Because the class lists ILoggerFactoryAdapter again in its base list, calls made through
        /// the interface also map to this hiding method. All types in one assembly therefore share
        /// a single cached logger.
        /// </summary>
        public new ILog GetLogger(Type type)
        {
            // Loggers are named after the assembly that holds the type.
            return base.GetLogger(Assembly.GetAssembly(type).GetName().Name);
        }
    }
}

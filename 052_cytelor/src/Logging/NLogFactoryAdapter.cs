/*
 * Common.Logging adapter that wraps each named NLog logger in NLogLogger; the caching base class
 * reuses loggers by name.
 */
using Common.Logging;
using Common.Logging.Factory;

namespace cytelor.Logging
{
    public class NLogFactoryAdapter : AbstractCachingLoggerFactoryAdapter
    {
        protected override ILog CreateLogger(string name)
        {
            return new NLogLogger(global::NLog.LogManager.GetLogger(name));
        }
    }
}

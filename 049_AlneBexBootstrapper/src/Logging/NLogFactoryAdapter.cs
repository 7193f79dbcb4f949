/*
 * Adapts NLog to Common.Logging: the caching base creates one NLogLogger per name, and a lookup by
 * type is turned into that type's assembly name.
 */
using System;
using System.Reflection;
using Common.Logging.Factory;
using NLog;

namespace AlneBex.Bootstrapper.Logging
{
    public class NLogFactoryAdapter : AbstractCachingLoggerFactoryAdapter, Common.Logging.ILoggerFactoryAdapter
    {
        protected override Common.Logging.ILog CreateLogger(string name)
        {
            return new NLogLogger(LogManager.GetLogger(name));
        }
        public new Common.Logging.ILog GetLogger(System.Type type)
        {
            return base.GetLogger(Assembly.GetAssembly(type).GetName().Name);
        }
    }
}

/*
 * Wires the main application services into Ninject. Every class in this assembly is first bound to
 * its default interface by convention, and later Rebind calls replace chosen bindings with
 * explicit types, most of them as singletons. The logging adapter binding builds the whole NLog
 * configuration and installs it globally for NLog and Common.Logging; it looks up the company name
 * through IDbService to name the log folder and files. The proxy engine binding collects every
 * concrete IProxyConfiguration class in this assembly through the kernel.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using Common.Logging;
using LinqLayer;
using Ninject;
using Ninject.Extensions.Conventions;
using Ninject.Modules;
using NLog.Config;
using NLog.Targets;
using NodaTime;
using otpnet;
using cytelor.Business;
using cytelor.Data;
using cytelor.Logging;
using cytelor.Proxy;

namespace cytelor.Composition
{
    public class MainModule : NinjectModule
    {
        /// <summary>
        /// Called on every IDbConnection resolve, so each consumer gets its own connection from the
        /// host.
        /// </summary>
        private readonly Func<IDbConnection> connectionFactory;

        public MainModule(Func<IDbConnection> connectionFactory)
        {
            this.connectionFactory = connectionFactory;
        }

        public override void Load()
        {
            // This convention pass must run before the Rebind calls below, which override the
            // default-interface bindings it creates for the same interfaces.
            Kernel.Bind(x => x.FromThisAssembly().SelectAllClasses().BindDefaultInterface());

            Bind<IDbConnection>().ToMethod(x => connectionFactory());
            // Transient: each data context resolve asks for a new IDbConnection, and through it
            // calls connectionFactory again.
            Bind<PelriNorDataContext>().ToMethod(x => new PelriNorDataContext(Kernel.Get<IDbConnection>()));
            Bind<IClock>().ToConstant(SystemClock.Instance);
            

            Rebind<IDbService>().To<DbService>().InSingletonScope();
            Rebind<IDbCache>().To<DbCache>().InSingletonScope(); 
            Rebind<IUserAuthenticator>().To<UserAuthenticator>().InSingletonScope();

            // No scope is given, so these two produce a new instance on each resolve, unlike the
            // singleton factory below.
            Rebind<IPortalNotificationSettings>().To<PortalNotificationSettings>();
            Rebind<IPortalNotification>().To<PortalNotification>();
            Rebind<IPortalNotificationFactory>().To<PortalNotificationFactory>().InSingletonScope();

            Bind<ILoggerFactoryAdapter>().ToMethod(x =>
            {
                var nLogConfig = new LoggingConfiguration();
                var nLogFormat = "${longdate} [${level:uppercase=true}] ${logger}: ${message}${onexception:inner= ${exception:format=ToString}";
                var nLogDebugConsoleTarget = new DebuggerTarget() { Layout = nLogFormat };
                nLogConfig.AddTarget("debugger", nLogDebugConsoleTarget);
                nLogConfig.LoggingRules.Add(new LoggingRule("*", global::NLog.LogLevel.Debug, nLogDebugConsoleTarget));


                var companyName = "";
                try
                {
                    // Any exception anywhere in this lookup chain, including a missing company
                    // row, leaves companyName empty so it falls through to "Unknown".
                    companyName = Kernel.Get<IDbService>().BeginWork().GetMyCompany(0).MyCompany1.CompanyName;
                }
                catch
                {
                    // fail silently
                }

                if (string.IsNullOrEmpty(companyName))
                    companyName = "Unknown";

                // Logs live under the temp folder in PelriNor\<company>\PortalLogs, with
                // archives in a PortalLogArchives subfolder.
                var appDataPath = Path.Combine(Path.GetTempPath(), @"PelriNor\" +
                                    StringExtensions.MakeFileNameFriendly(companyName));

                try
                {
                    // Creating the archive folder also creates its PortalLogs parent; any error
                    // here is swallowed and configuration carries on.
                    Directory.CreateDirectory(Path.Combine(appDataPath, @"PortalLogs\PortalLogArchives\"));
                }
                catch
                {
                    // fail silently
                }
                
                // Rolls the log file daily; archives are numbered by date and only the newest 15
                // are kept in PortalLogArchives.
                var nLogFileTarget = new FileTarget()
                {
                    Layout = nLogFormat,
                    FileName = Path.Combine(appDataPath, @"PortalLogs\portalLog_" + 
                                                            StringExtensions.MakeFileNameFriendly(companyName) + ".txt"),
                    ArchiveFileName = Path.Combine(appDataPath, @"PortalLogs\PortalLogArchives\" +
                                                            @"portalLog_" + 
                                                                StringExtensions.MakeFileNameFriendly(companyName) + 
                                                                "_{#####}.txt"),
                    ArchiveEvery = FileArchivePeriod.Day,
                    ArchiveNumbering = ArchiveNumberingMode.Date,                    
                    MaxArchiveFiles = 15
                };
                nLogConfig.AddTarget("file", nLogFileTarget);
                nLogConfig.LoggingRules.Add(new LoggingRule("*", global::NLog.LogLevel.Debug, nLogFileTarget));

                // Forwards each event to the static LogMessage method on InterprocessDelegate,
                // passing level, message and exception text as three string parameters.
                var nLogWindowMessageTarget = new MethodCallTarget()
                {
                    ClassName = typeof(InterprocessDelegate).AssemblyQualifiedName,
                    MethodName = "LogMessage"
                };
                nLogWindowMessageTarget.Parameters.Add(new MethodCallParameter("${level}"));
                nLogWindowMessageTarget.Parameters.Add(new MethodCallParameter("${message}"));
                nLogWindowMessageTarget.Parameters.Add(new MethodCallParameter("${onexception:inner= ${exception:format=ToString}"));
                nLogConfig.AddTarget("MethodTarget", nLogWindowMessageTarget);
                nLogConfig.LoggingRules.Add(new LoggingRule("*", global::NLog.LogLevel.Debug, nLogWindowMessageTarget));

                // Sets process-wide state: this replaces any NLog configuration already in place,
                // and the Common.Logging adapter that other code reads through LogManager.
                global::NLog.LogManager.Configuration = nLogConfig;

                Common.Logging.LogManager.Adapter = new NLogFactoryAdapter();
                return Common.Logging.LogManager.Adapter;
            }).InSingletonScope();

            Rebind<IProxyEngine>()
                .ToMethod<ProxyEngine>(context => {
                    var configType = typeof(IProxyConfiguration);
                    // Scans only the assembly that holds this module; each matching class is
                    // resolved from the kernel, so its own dependencies are injected.
                    var configs = Assembly.GetExecutingAssembly().GetTypes()
                                                      .Where(x => configType.IsAssignableFrom(x))
                                                      .Where(x => x.IsClass && !x.IsAbstract)
                                                      .Select(x => this.Kernel.Get(x) as IProxyConfiguration)
                                                      .ToList();

                    return new ProxyEngine(new Castle.DynamicProxy.ProxyGenerator(), configs);
                })
                .InSingletonScope();
        }
    }
}

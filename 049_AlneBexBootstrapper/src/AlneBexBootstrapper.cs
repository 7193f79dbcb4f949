using AutoMapper;
using AutoMapper.Mappers;
using Common.Logging;
using Nancy.Hosting.Wcf;
using Ninject;
using NLog;
using AlneBex.Bootstrapper.Logging;
using AlneBex.Bootstrapper.Nancy;
using ServiceRegistryHelper;
using System;
using System.Linq;
using System.IO;
using System.Reflection;
using LoggingConfiguration = NLog.Config.LoggingConfiguration;
using Nancy.TinyIoc;
using Newtonsoft.Json;
using Nancy.Bootstrapper;
using Nancy.Bootstrappers.Ninject;

namespace AlneBex.Bootstrapper
{
    /// <summary>
    /// The purpose of the bootstrapper is to construct the Ninject Dependency Injection Framework kernel, and it's required dependencies:
    /// * NLog               - This library is used to write log messages to File or the Debugger
    /// * ServiceRegistry    - Used to read the debugging setting from the Windows Registry
    /// * AutoMapper         - Used to map between different versions of the DTO's
    /// </summary>
    public static class AlneBexBootstrapper
    {
        /// <summary>
        /// Calls the bootstrappers to bootstrap Ninject and other required dependencies.
        /// </summary>
        public static IKernel Initialize()
        {
            // Assemblies must be loaded first, because building the kernel scans the AppDomain for
            // Ninject modules and AutoMapper profiles and would miss DLLs in the base folder that
            // nothing has loaded yet.
            LoadAllReferencedAssemblies();
            return BootstrapNinjectKernel();
        }
        private static StandardKernel BootstrapNinjectKernel() 
        {
            #region Bootstrapping Ninject
            var kernel = new StandardKernel();

            ConfigureLogger(kernel);
            ConfigureMapper(kernel);

            // Dynamic assemblies are skipped because they cannot list exported types. Modules
            // loaded here can add bindings that the lazy mapper and logger factories resolve
            // later.
            kernel.Load(AppDomain.CurrentDomain.GetAssemblies().Where(x => !x.IsDynamic && !x.FullName.Contains("Ninject")));

            //Nancy WCF Hosting Self Configuration
            kernel.Bind<NancyWcfGenericService>().ToMethod(
                x => new NancyWcfGenericService(new NancyBootstrapper(kernel)));
            
            return kernel;
            #endregion
        }

        public static void ConfigureMapper(IKernel kernel)
        {
            //The default constructor throws an AmbiguousMatchException which stops the binding from being registered,
            //so we need to use ToMethod below to set our own factory method.
            CreateConfiguration(kernel);
            // The factory runs on first resolve, so profiles are scanned again after the modules
            // have loaded and can be built from their bindings. Singleton scope keeps that one
            // engine.
            kernel.Bind<IMappingEngine>().ToMethod(ctx => new MappingEngine(CreateConfiguration(kernel))).InSingletonScope();

        }
        public static void ConfigureLogger(IKernel kernel)
        {
            // This runs once, on first resolve. It replaces the process-wide NLog configuration
            // and the Common.Logging adapter as a side effect.
            kernel.Bind<ILoggerFactoryAdapter>().ToMethod(ctx =>
            {
                var config = new LoggingConfiguration();

                var layout = @"${longdate} [${level:uppercase=true}] ${logger}: ${message}${onexception:inner= ${exception:format=ToString}}";
                var consoleTarget = new NLog.Targets.DebuggerTarget
                {
                    Layout = layout
                };
                config.AddTarget("debugger", consoleTarget);
                config.LoggingRules.Add(new NLog.Config.LoggingRule("*", NLog.LogLevel.Debug, consoleTarget));

                var logFolder = Path.Combine(Path.GetTempPath(), "PelriNor\\IXTEVEX_Logs");
                try
                {
                    // Errors are ignored so that a failure to create the folder does not stop the
                    // logger from being built.
                    Directory.CreateDirectory(Path.Combine(logFolder, "IXTEVEX_Log_Archives\\"));
                }
                catch { }

                // Each logger gets its own file. Files roll daily or above about 1 GB, archives
                // are named by date and sequence, and only the 5 newest are kept.
                var fileTarget = new NLog.Targets.FileTarget
                {
                    Layout = layout,
                    FileName = Path.Combine(logFolder, "${logger}.txt"),
                    ArchiveFileName = Path.Combine(logFolder, @"IXTEVEX_Log_Archives\${logger}_{####}.txt"),
                    ArchiveDateFormat = "yyyy-MM-dd",
                    ArchiveEvery = NLog.Targets.FileArchivePeriod.Day,
                    ArchiveNumbering = NLog.Targets.ArchiveNumberingMode.DateAndSequence,
                    MaxArchiveFiles = 5,
                    ArchiveAboveSize = 1000000000 //About a GB
                };
                config.AddTarget("file", fileTarget);
                // The file takes Trace and above, while the debugger takes Debug and above.
                config.LoggingRules.Add(new NLog.Config.LoggingRule("*", NLog.LogLevel.Trace, fileTarget));

                //Disable TRACE and INFO Logging levels if IXTEVEX/Registry DebuggingEnabled is false!
                try
                {
                    // The registry folders are sorted and the first is used, or null if there are
                    // none. If the check throws, Trace and Info stay enabled.
                    if (!RegistryHelper.IXTEVEXDebuggingEnabled(RegistryHelper.CompanyRegistryFolders().OrderBy(x => x).FirstOrDefault()))
                    {
                        foreach (var rule in config.LoggingRules)
                        {
                            // Only Trace and Info are dropped. Debug, Warn, Error and Fatal still
                            // reach both targets.
                            rule.DisableLoggingForLevel(NLog.LogLevel.Trace);
                            rule.DisableLoggingForLevel(NLog.LogLevel.Info);
                        }
                    }
                }
                catch (Exception)
                {
                }


                //Activate Config and Initialize Logger Adapter
                NLog.LogManager.Configuration = config;
                // The adapter is set globally before it is returned, so callers of the static
                // LogManager and callers resolving from the kernel share it.
                Common.Logging.LogManager.Adapter = new NLogFactoryAdapter();

                return Common.Logging.LogManager.Adapter;
            }).InSingletonScope();
        }

        /// <summary>
        /// Method to get a simple (poorly named) method for creating a config
        /// </summary>
        /// <param name="kernel"></param>
        /// <returns></returns>
        private static ConfigurationStore CreateConfiguration(IKernel kernel)
        {
            var store = new ConfigurationStore(new TypeMapFactory(), MapperRegistry.Mappers);

            var profileType = typeof(Profile);
            var types = AppDomain.CurrentDomain.GetAssemblies()
                .SelectMany(x =>
                {
                    try
                    {
                        return x.GetTypes();
                    }
                    catch (ReflectionTypeLoadException)
                    {
                        // An assembly whose types fail to load adds no profiles instead of
                        // aborting the whole scan.
                        return new Type[0];
                    }
                })
                .Where(x => x != typeof (object) && profileType.IsAssignableFrom(x));

            foreach (var type in types)
            {
                // This skips profile types defined by AutoMapper itself, matched on the full name.
                if (type.FullName.Contains("AutoMapper"))
                    continue;

                try
                {
                    // Profiles are resolved through the kernel so they can take constructor
                    // dependencies. A profile that fails to resolve is silently left out.
                    var instance = kernel.Get(type);
                    store.AddProfile(instance as Profile);
                }
                catch
                {
                }
            }

            return store;
        }

        private static void LoadAllReferencedAssemblies()
        {
            var assemblies = AppDomain.CurrentDomain.GetAssemblies().ToList();

            var paths = assemblies
                .Where(a=>!a.IsDynamic)
                .Select(a => a.Location)
                .ToArray();

            // Every managed DLL in the base folder that is not already loaded gets loaded. Paths are
            // compared ignoring case, as Windows paths are.
            Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
            .Where(reference => !paths.Contains(
                                    reference,
                                    StringComparer.InvariantCultureIgnoreCase))
                                    .ToList()
                                    .ForEach(path =>
                                        {
                                            try
                                            {
                                                assemblies.Add(
                                                    AppDomain.CurrentDomain.Load(
                                                        AssemblyName.GetAssemblyName(path)));
                                            }
                                            catch (BadImageFormatException)
                                            {
                                                // Native DLLs have no assembly name and are skipped.
                                            }
                                        });
        }
    }
}

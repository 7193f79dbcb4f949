/*
 * Builds and caches the Spring.NET application context shared by the gateways. The static
 * constructor runs once: it finds log4net.config in a fixed list of directories and points
 * Common.Logging at it through the log4net adapter, throwing if the file is absent. It then
 * collects the GatewayConfigFile values of IGatewayFactory types found in assemblies that
 * reference this one. getInstance keeps one instance per config path. Each new instance adds
 * OverrideConfigFile, reads the SpringConfiguration "context" setting from every collected file,
 * and then reuses the context registered as "Spring.ADG" or creates and registers one from those
 * settings.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using Common.Logging;
using Common.Logging.Log4Net;
using com.intuit.talredex.applications.adg.ADGCore.Interface;
using Spring.Context;
using Spring.Context.Support;
using Spring.Objects;

namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public class GatewayConfiguration : IGatewayConfiguration
    {
        /// <summary>
        /// Keyed by the path string exactly as passed, so two spellings of the same file give two
        /// instances.
        /// </summary>
        private static IDictionary<string, GatewayConfiguration> _instances = new Dictionary<string, GatewayConfiguration>();
        /// <summary>
        /// Filled by the static constructor; each new instance appends OverrideConfigFile again,
        /// and the HashSet in GetSpringObjectFiles removes repeats.
        /// </summary>
        static List<string> _configFileList = new List<string>();
        private static string _overrideConfigFile;
        /// <summary>
        /// Only read in the instance constructor, so it must be set before the instance that should
        /// use it is created.
        /// </summary>
        public static string OverrideConfigFile
        {
            get => _overrideConfigFile;
            set => _overrideConfigFile = value;
        }

        private static readonly string LogConfig = "log4net.config";
        private static int MaxPath = 260; // Win32 MAX_PATH
        
       
        /// <summary>
        /// Looks for the file in each directory of the null-terminated list, in order, and on a find
        /// puts its full path into the buffer: a managed form of shlwapi's PathFindOnPath.
        /// </summary>
        private static bool PathFindOnPath(StringBuilder pszFile, string[] ppszOtherDirs)
        {
            // Stops at the first null entry and skips empty strings; the first directory holding
            // the file wins.
            foreach (string directory in ppszOtherDirs.TakeWhile(d => d != null).Where(d => d.Length > 0))
            {
                string path = Path.Combine(directory, pszFile.ToString());
                if (File.Exists(path))
                {
                    // The buffer changes only on success; on failure it still holds the bare file
                    // name.
                    pszFile.Clear().Append(path);
                    return true;
                }
            }
            return false;
        }
        
        /// <summary>
        /// If this throws, for example when log4net.config is missing, the runtime reports
        /// TypeInitializationException and the type stays unusable for the app domain.
        /// </summary>
        static GatewayConfiguration()
        {
            // Initialize Common.Logging via log4net 
            NameValueCollection commonLoggingProperties = new NameValueCollection();

            // point to log4net logger
            commonLoggingProperties.Add("configType", "FILE");

            StringBuilder configFileLocation = new StringBuilder(LogConfig, MaxPath);

            // Searched in this order: local app data, common app data, the process executable's
            // directory, then the app domain base directory.
            var paths = new[] {
                // C:\Users\{username}\AppData\Local
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                // C:\ProgramData
                Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),

                // Where the app is running from (i.e. bin location in production)
                Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName),

                // can be Visual Studio Debugging bin directory
                AppDomain.CurrentDomain.BaseDirectory,

                // the directory list must end with null
                null
            };


            if (!PathFindOnPath(configFileLocation, paths))
            {
                throw new Exception($"Can't find logging config: {LogConfig}");
            }

            // Holds the full path found by PathFindOnPath, since a miss has already thrown.
            commonLoggingProperties.Add("configFile", configFileLocation.ToString());

            //Set Adapter for Common.Logging with Log4net
            LogManager.Adapter = new Log4NetLoggerFactoryAdapter(commonLoggingProperties);

            // get list of config files for SM and ADG
            LoadConfigurationFiles();

        }

        // collect the config files declared by the gateway factories
        private static void LoadConfigurationFiles()
        {

            // Only assemblies that reference this one are scanned, after the *Gateway.dll files
            // beside it have been loaded.
            var dependentAssemblies = GetDependentAssemblies(Assembly.GetExecutingAssembly());

            foreach (var assembly in dependentAssemblies)
            {
                foreach(var type in assembly.GetTypes())
                {
                    // The interface is matched by name, ignoring case. Non-interface types pass,
                    // abstract classes included.
                    if(type.GetInterface("IGatewayFactory", true) != null && !type.IsInterface)
                    {
                        var property = type.GetProperty("GatewayConfigFile", typeof(string));
                        if(property != null)
                        {
                            // Read with a null target, so the property is expected to be static.
                            // Null or empty values are not collected.
                            string configFile = property.GetValue(null, null) as string;
                            if(!string.IsNullOrEmpty(configFile))
                                _configFileList.Add(configFile);
                        }
                    }
                }
                
            }

        }

        /// <summary>
        /// Loads every *Gateway.dll in this assembly's directory into the domain, then returns the
        /// loaded assemblies whose references name this assembly's full name, version included.
        /// </summary>
        private static IEnumerable<Assembly> GetDependentAssemblies(Assembly analyzedAssembly)
        {
            Assembly entryAssembly = Assembly.GetEntryAssembly();

            string analyzedAssemblyDir = Path.GetDirectoryName(analyzedAssembly.Location);
            string entryAssemblyDir = entryAssembly == null ? null : Path.GetDirectoryName(entryAssembly.Location);

            foreach (string filePath in Directory.GetFiles(analyzedAssemblyDir, "*Gateway.dll", SearchOption.TopDirectoryOnly))
            {
                // The return value is ignored because loading into the app domain is the only
                // purpose here.
                Assembly.LoadFile(filePath);
            }

            // Lazily evaluated; the domain's assemblies are enumerated when the caller iterates.
            return AppDomain.CurrentDomain.GetAssemblies()
                .Where(a => GetNamesOfAssembliesReferencedBy(a).Contains(analyzedAssembly.FullName));
        }

        public static IEnumerable<string> GetNamesOfAssembliesReferencedBy(Assembly assembly)
        {
            return assembly.GetReferencedAssemblies().Select(assemblyName => assemblyName.FullName);
        }

        public IApplicationContext SpringContext
        {
            get { 
                return context; 
            }
        }

        private IApplicationContext context;
        /// <summary>
        /// Guards against re-entry: the partial-name load can raise AssemblyResolve again, and the
        /// flag makes that nested call return null instead of recursing.
        /// </summary>
        private bool doingPartialName = false;
        private static readonly string LoggingSimpleName = "Common.Logging";
        private static readonly string OIIGatewaySimpleName = "OIIGateway";
        
        /// <summary>
        /// Every new instance adds another AssemblyResolve handler to the domain.
        /// </summary>
        private GatewayConfiguration()
        {
            // setup assembly resolver
            AppDomain.CurrentDomain.AssemblyResolve += CurrentDomain_AssemblyResolve;

            if (!string.IsNullOrEmpty(OverrideConfigFile))
                _configFileList.Add(OverrideConfigFile);

            string[] ctxDesc = GetSpringObjectFiles();


            // create Spring.NET application context
            try
            {
                // GetContext throws ApplicationContextException when no context has that name. The
                // first instance therefore builds the context, and later instances reuse it
                // without loading the files they collected.
                context = ContextRegistry.GetContext("Spring.ADG");
            }
            catch (ApplicationContextException)
            {
                // ADG context not found... create a new one
                context = new XmlApplicationContext(ctxDesc);
                // The name must match the lookup above for later instances to find this context.
                context.Name = "Spring.ADG";
                ContextRegistry.RegisterContext(context);
            }

        }

        private Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            if (doingPartialName)
                return null;

            AssemblyName assemblyName = new AssemblyName(args.Name);
            string simpleName = assemblyName.Name;
            // Only Common.Logging and OIIGateway are resolved here; other names return null and
            // are left to normal resolution.
            if (!simpleName.Equals(LoggingSimpleName) && !simpleName.Equals(OIIGatewaySimpleName))
                return null;

            doingPartialName = true;
            try
            {
                return Assembly.LoadWithPartialName(simpleName);
            }
            finally
            {
                doingPartialName = false;
            }

        }


        /// <summary>
        /// The first call for a path creates and caches the instance; later calls return the cached
        /// one.
        /// </summary>
        public static GatewayConfiguration getInstance(string gatewayConfigFile)
        {
            if (_instances == null || !_instances.ContainsKey(gatewayConfigFile))
            {
                _instances.Add(gatewayConfigFile, new GatewayConfiguration());
            }

            return _instances[gatewayConfigFile];
        }



        /// <summary>
        /// Returns an empty string when the section is missing, is not an AppSettingsSection, or
        /// lacks the key.
        /// </summary>
        private string GetConfigValue(System.Configuration.Configuration configuration, string configItemSection, string configItemName)
        {
            AppSettingsSection appSettings = configuration.GetSection(configItemSection) as AppSettingsSection;

            if (appSettings != null && appSettings.Settings[configItemName] != null)
            {
                return appSettings.Settings[configItemName].Value;
            }

            return string.Empty;
        }


        private string[] GetSpringObjectFiles()
        {
            // A set, so several config files naming the same Spring file load it once.
            var springObjectFiles = new HashSet<string>();

            // One map is reused, with its file name replaced on each pass.
            ExeConfigurationFileMap configFilemap = new ExeConfigurationFileMap();

            foreach (string configfile in _configFileList)
            {
                // A relative path is taken from this library's directory, as GatewayFactory takes it.
                configFilemap.ExeConfigFilename = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), configfile);
                System.Configuration.Configuration configuration = ConfigurationManager.OpenMappedExeConfiguration(configFilemap, ConfigurationUserLevel.None);

                // Takes the "context" key of the SpringConfiguration appSettings-style section;
                // empty values are skipped.
                string springObj = GetConfigValue(configuration,  "SpringConfiguration", "context");
                if(!string.IsNullOrEmpty(springObj))
                    springObjectFiles.Add(springObj);

            }

            // Order is that of the set, which is not guaranteed to follow the file list.
            return springObjectFiles.ToArray();
        }
        
    }

}

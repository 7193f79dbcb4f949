/*
 * Sets up the Ninject bindings for the services and API credentials. Separately, it builds the
 * NLog configuration behind the Common.Logging adapter. Load binds classes by convention and then
 * replaces the service bindings with singletons. The bootstrapper calls ConfigureLogger after
 * Load; it registers a singleton adapter whose targets and rules are built on first resolution.
 */
using Ninject;
using Ninject.Extensions.Conventions;
using Ninject.Modules;
using Portal2.Services;
using PortalServiceModel.ViewModels;
using System;
using Portal2.Bootstrapper.Logging;
using Common.Logging;
using NLog;
using NLog.Targets;
using NLog.Layouts;
using NLog.Config;
using System.IO;
using Portal2.Tokens;
using Ninject.Extensions.Factory;

namespace Portal2.Composition
{
    public class MainModule : NinjectModule
    {
        public override void Load()
        {
            Kernel.Bind(x => x.FromThisAssembly()
                              .SelectAllClasses()
                              .BindDefaultInterface());

            // Rebind drops the convention bindings for these interfaces, so the kernel hands out
            // one shared instance of each service.
            Rebind<ITokenService>().To<TokenService>().InSingletonScope();
            Rebind<IAPXPaymentMethodService>().To<APXPaymentMethodService>().InSingletonScope();
            Rebind<IBillingService>().To<BillingService>().InSingletonScope();
            Rebind<IDocumentCategoryService>().To<DocumentCategoryService>().InSingletonScope();
            Rebind<IDocumentService>().To<DocumentService>().InSingletonScope();
            Rebind<IFirmService>().To<FirmService>().InSingletonScope();
            Rebind<IRestClientService>().To<RestClientService>().InSingletonScope();
            Rebind<ITaxEntityService>().To<TaxEntityService>().InSingletonScope();
            Rebind<ITaxEntityUserService>().To<TaxEntityUserService>().InSingletonScope();
            Rebind<IUserService>().To<UserService>().InSingletonScope();
            Rebind<ILinqlayerDBService>().To<LinqlayerDBService>().InSingletonScope();
            Rebind<IQuestionnaireService>().To<QuestionnaireService>().InSingletonScope();

            // A factory that is already set is kept and these reads are skipped. Otherwise the
            // account number and API key are read once here and captured by the lambda.
            if (Manager.APICredsFactory == null)
            {
                long accountNumber = Convert.ToInt64(LinqLayer.ScalarConnection.DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0"));
                string apiKey = LinqLayer.MyCompany.get_Cache(0).MyCompany2.Portal2APIKey;
                Manager.APICredsFactory = () => new APICreds
                {
                    AccountNumber = accountNumber,
                    APIKey = apiKey,
                    EmployeeName = "IXTEVEX",
                    EmployeeCompanyID = 0
                };
            }

            // No scope is given, so each resolution calls the factory and gets a new APICreds
            // built from the captured values.
            Bind<APICreds>().ToMethod(x => Manager.APICredsFactory());
        }
        
        public void ConfigureLogger(IKernel kernel)
        {
            kernel.Bind<ILoggerFactoryAdapter>().ToMethod((ctx) =>
            {
                var debuggerLog = new DebuggerTarget
                {
                    Layout = @"${longdate} [${level:uppercase=true}] ${logger}: ${message}${when:when=level==LogLevel.Trace:inner=${literal:text=\:}line ${callsite-linenumber}}${onexception:inner= ${exception:format=ToString}",
                };

                var loggingConfiguration = new LoggingConfiguration();
                loggingConfiguration.AddTarget("debugger", debuggerLog);
                // The debugger target receives Debug and above from every logger name.
                loggingConfiguration.LoggingRules.Add(new LoggingRule("*", NLog.LogLevel.Debug, debuggerLog));

                var basePath = System.IO.Path.Combine(System.IO.Path.GetTempPath(),"PelriNor\\Portal2_API_Logs");
                
                try
                {
                    // Creating the archive subfolder also creates basePath. Any failure is
                    // swallowed and setup continues.
                    System.IO.Directory.CreateDirectory(System.IO.Path.Combine(basePath,"Portal2_API_Log_Archives\\"));
                }
                catch { }

                // The live file is archived daily, or once it passes 1,000,000,000 bytes. Archive
                // names carry the date and a four-digit sequence from {####}, and at most five
                // archives are kept.
                var fileLog = new FileTarget
                {
                    Layout = @"${longdate} [${level:uppercase=true}] ${logger}: ${message}${when:when=level==LogLevel.Trace:inner=${literal:text=\:}line ${callsite-linenumber}}${onexception:inner= ${exception:format=ToString}",
                    FileName = System.IO.Path.Combine(basePath, "Portal2_API.txt"),
                    ArchiveFileName = System.IO.Path.Combine(basePath, "Portal2_API_Log_Archives\\${logger}_{####}.txt"),
                    ArchiveDateFormat = "yyyy-MM-dd",
                    ArchiveEvery = NLog.Targets.FileArchivePeriod.Day,
                    ArchiveNumbering = NLog.Targets.ArchiveNumberingMode.DateAndSequence,
                    MaxArchiveFiles = 5,
                    ArchiveAboveSize = 1000000000 // 1GB
                };

                loggingConfiguration.AddTarget("Portal2APILogger", fileLog);
                // The file rule starts one level lower than the debugger rule, at Trace.
                loggingConfiguration.LoggingRules.Add(new LoggingRule("*", NLog.LogLevel.Trace, fileLog));

                try
                {
                    // Unless the registry flag is true, Trace and Info are switched off on both
                    // rules, leaving Debug, Warn, Error and Fatal. If the read throws, the catch
                    // skips this step and the configured levels stay on.
                    if (!LinqLayer.RegistrySettings.GetRegistryValue<bool>("IXTEVEXDebuggingEnabled", false))
                    {
                        foreach (LoggingRule lr in loggingConfiguration.LoggingRules)
                        {
                            lr.DisableLoggingForLevel(NLog.LogLevel.Trace);
                            lr.DisableLoggingForLevel(NLog.LogLevel.Info);
                        }
                    }
                }
                catch (Exception) { }
                // The adapter builds its own LogFactory from this configuration. Singleton scope
                // means this lambda runs once per kernel.
                return new NLogFactoryAdapter(loggingConfiguration);
            }).InSingletonScope();
        }

    }
}

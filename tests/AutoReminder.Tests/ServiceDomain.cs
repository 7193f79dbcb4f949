using System;
using System.IO;
using System.Reflection;
using System.ServiceProcess;
using ServiceRegistryHelper;

namespace AutoReminder.Tests
{
    /// <summary>
    /// 039's service in an AppDomain of its own, as its program runs it: its configuration is 039's App.config
    /// pointed at the stand-ins' port, and its registry (MONO_REGISTRY_PATH) is a folder of the test's.
    /// </summary>
    public sealed class ServiceDomain : MarshalByRefObject
    {
        private ServiceBase service;

        public static ServiceDomain Create(string dir, string webBaseUrl, out AppDomain domain)
        {
            var bin = AppDomain.CurrentDomain.BaseDirectory;
            var config = Path.Combine(dir, "AutoReminderService.exe.config");
            File.WriteAllText(config, File.ReadAllText(Path.Combine(bin, "AutoReminderService.exe.config"))
                .Replace("http://127.0.0.1:8095/", webBaseUrl));
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(dir, "registry"));
            domain = AppDomain.CreateDomain("autoreminder", null, new AppDomainSetup { ApplicationBase = bin, ConfigurationFile = config });
            return (ServiceDomain)domain.CreateInstanceAndUnwrap(typeof(ServiceDomain).Assembly.FullName, typeof(ServiceDomain).FullName);
        }

        /// <summary>A company database, as the README's set-up writes it into the registry.</summary>
        public void AddCompany(string folder, int port, string catalog)
        {
            RegistryHelper.UpdateOrAddConfig(new SQLConfig
            {
                Display = folder, Server = "127.0.0.1", Instance = "DORMETROSYSTEMS," + port,
                Database = catalog, User = "sa", Password = "sa"
            });
        }

        /// <summary>A new service, started as HexMaster.Helper.Run starts it (the engine's first pass runs at once).</summary>
        public void Start()
        {
            service = new global::AutoReminderService.AutoReminderService();
            Call("OnStart", new object[] { new string[0] });
        }

        public void Stop() => Call("OnStop", new object[0]);

        /// <summary>The program's start-up update check.</summary>
        public void StartupAutoUpdate()
        {
            typeof(global::AutoReminderService.AutoReminderService).Assembly.GetType("AutoReminderService.Program")
                .GetMethod("StartupAutoUpdateStuff", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null);
        }

        private void Call(string method, object[] args) =>
            typeof(ServiceBase).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(service, args);
    }
}

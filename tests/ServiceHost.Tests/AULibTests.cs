using System;
using System.IO;
using System.Threading;
using Xunit;

namespace ServiceHost.Tests
{
    public class AULibTests
    {
        private static void StartUpdater()
        {
            new otAULib.AULib("autoreminder", "1.0.0", "PelriNor AutoReminder Service", null);
        }

        [Fact]
        public void AULib_InstallsNewerPackageOfferedByUpdateService()
        {
            var dir = Path.Combine(Path.GetTempPath(), "aulib-" + Guid.NewGuid().ToString("N"));
            var installed = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "aulib-update.txt");
            using (var web = WebServices.Host.Start(0, dir))
            {
                var package = Directory.CreateDirectory(Path.Combine(dir, "updates", "autoreminder", "1.1.0")).FullName;
                using (var zip = new Ionic.Zip.ZipFile())
                {
                    zip.AddEntry("aulib-update.txt", "1.1.0");
                    zip.Save(Path.Combine(package, "autoreminder-1.1.0.zip"));
                }
                // the updater reads its endpoint from the application's configuration
                var config = Path.Combine(dir, "app.config");
                File.WriteAllText(config, "<configuration><appSettings><add key=\"UpdateServiceUrl\" value=\"" +
                                          web.BaseUrl + "UpdateService/UpdateInfoAsp.asmx\" /></appSettings></configuration>");
                var domain = AppDomain.CreateDomain("aulib", null, new AppDomainSetup
                {
                    ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, ConfigurationFile = config
                });
                try
                {
                    domain.DoCallBack(StartUpdater);
                    for (var i = 0; i < 200 && !File.Exists(installed); i++) Thread.Sleep(100);
                    Assert.Equal("1.1.0", File.ReadAllText(installed));
                }
                finally
                {
                    AppDomain.Unload(domain);
                    File.Delete(installed);
                    Directory.Delete(dir, true);
                }
            }
        }
    }
}

using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Threading;
using BribeBex.Access;
using BribeBex.Entities.ViewModels;
using BribeBex.SharedInterfaces;
using BribeBex.SharedInterfaces.Helpers.Logging;
using Microsoft.Win32;
using Newtonsoft.Json;
using Xunit;

// The tests set process-wide environment variables.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace BribeBex.Tests
{
    public class BribeBexTests
    {
        [Fact]
        public void Factories_HandOutTheLibraryObjectsThroughLibAccessor()
        {
            ISelrirexAccess access = new SelrirexAccess();
            object[] created =
            {
                access.CreateDatabaseAccessInfo(), access.CreateDBFReader(), access.CreateDBFWriter(),
                access.CreateTPRegister(), access.CreateClientList(), access.CreateClient(), access.CreateDMSDataAccess()
            };
            Assert.Equal(new[] { "BribeBex.SharedCore.DatabaseAccessInfo", "BribeBex.Core.CDBFReader", "BribeBex.Core.CDBFWriter",
                                 "BribeBex.SharedCore.CTPRegistration", "BribeBex.Core.CClientList", "BribeBex.Core.CClient",
                                 "BribeBex.Core.DMSDataAccess" },
                         created.Select(o => o?.GetType().FullName));
            // Loaded from the bytes the cipher handed back, not from a file.
            Assert.Equal(string.Empty, created[1].GetType().Assembly.Location);
            Assert.IsType<CSDKTelemetryMgr>(access.CreateTelemetryMgr());
        }

        [Fact]
        public void CanUseNewApis_AnswersFromClientDataAccess()
        {
            Assert.False(new SelrirexAccess().CanUseNewApis(2024, 'I'));
        }

        [Fact]
        public void Telemetry_PostsEachBatchOnceToTheSink()
        {
            string data = Path.Combine(Path.GetTempPath(), "bbx-sink-" + Guid.NewGuid().ToString("N"));
            using (var host = WebServices.Host.Start(0, data))
            {
                Environment.SetEnvironmentVariable("BribeBexTelemetryUrl", host.BaseUrl + "cloud-logging-service/MilestoneLoggerServlet");
                try
                {
                    ISDKTelemetryMgr telemetry = new SelrirexAccess().CreateTelemetryMgr();
                    telemetry.AddData("first", "a b");
                    telemetry.RecordData();
                    WaitForLines(WebServices.MilestoneLogger.LogPath(host), 1);
                    telemetry.RecordData(new Hashtable { { "second", "2" } });
                    string[] posts = WaitForLines(WebServices.MilestoneLogger.LogPath(host), 2);
                    Assert.Equal("appname=BribeBex&scenario=diagnostics&message=bribebex&token=YOUR_TELEMETRY_TOKEN&first=a+b", posts[0]);
                    Assert.EndsWith("token=YOUR_TELEMETRY_TOKEN&second=2", posts[1]);
                }
                finally
                {
                    Environment.SetEnvironmentVariable("BribeBexTelemetryUrl", null);
                    Directory.Delete(data, true);
                }
            }
        }

        private static string[] WaitForLines(string path, int count)
        {
            for (int i = 0; i < 100; i++)
            {
                if (File.Exists(path) && File.ReadAllLines(path).Length >= count)
                    return File.ReadAllLines(path);
                Thread.Sleep(100);
            }
            throw new TimeoutException("The sink got fewer than " + count + " posts");
        }

        [Fact]
        public void GetTaxAppPath_ReadsTheInstallTargetOfTheYear()
        {
            string subkey = @"SOFTWARE\Wow6432Node\Selrirex\2097\Tax Program";
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(subkey))
                key.SetValue("Last Install Target", "/opt/Selrirex/2097/");
            try
            {
                Assert.Equal("/opt/Selrirex/2097/", new TaxAppInfo().GetTaxAppPath("2097"));
                using (RegistryKey key = Registry.LocalMachine.CreateSubKey(subkey))
                    key.SetValue("Last Install Target", "  ");
                Assert.Throws<Exception>(() => new TaxAppInfo().GetTaxAppPath("2097"));
                Assert.Throws<Exception>(() => new TaxAppInfo().GetTaxAppPath("2096"));
            }
            finally
            {
                Registry.LocalMachine.DeleteSubKeyTree(@"SOFTWARE\Wow6432Node\Selrirex\2097");
            }
        }

        [Fact]
        public void LogWrapper_WritesAtTheLevelTheEnvironmentSets()
        {
            // The level is read once when LogWrapper is first used, so a fresh domain reads it here.
            string config = Path.Combine(Path.GetTempPath(), "bbx-log-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("BribeBexDebugLevel", "WARN");
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config);
            AppDomain domain = AppDomain.CreateDomain("log", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                domain.DoCallBack(LogOneOfEach);
            }
            finally
            {
                AppDomain.Unload(domain);
                Environment.SetEnvironmentVariable("BribeBexDebugLevel", null);
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", null);
            }
            string[] lines = File.ReadAllLines(Directory.GetFiles(config, "BribeBex.log", SearchOption.AllDirectories).Single());
            Directory.Delete(config, true);
            Assert.Equal(new[] { "WARN | BribeBexTests | LogOneOfEach | warned", "ERROR | BribeBexTests | LogOneOfEach | failed" },
                         lines.Select(l => l.Substring(l.IndexOf(" | ") + 3)));
        }

        private static void LogOneOfEach()
        {
            var log = new LogWrapper();
            log.Debug("debugged");
            log.Info("informed");
            log.Warn("warned");
            log.Error("failed");
            NLog.LogManager.Shutdown();
        }

        [Fact]
        public void LogWrapper_ErrorWritesTheExceptionItIsGiven()
        {
            string config = Path.Combine(Path.GetTempPath(), "bbx-log-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config);
            AppDomain domain = AppDomain.CreateDomain("log", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                domain.DoCallBack(LogAnException);
            }
            finally
            {
                AppDomain.Unload(domain);
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", null);
            }
            string text = File.ReadAllText(Directory.GetFiles(config, "BribeBex.log", SearchOption.AllDirectories).Single());
            Directory.Delete(config, true);
            Assert.Contains("ERROR | BribeBexTests | LogAnException | save failed", text);
            Assert.Contains("System.IO.IOException: disk full", text);
        }

        private static void LogAnException()
        {
            var log = new LogWrapper();
            log.Error("save failed", new IOException("disk full"));
            NLog.LogManager.Shutdown();
        }

        [Fact]
        public void DmsRows_ReadTheirOleDates()
        {
            const string json = "{\"Data\":[{\"Activity_ID\":4,\"Activity_Type\":1,\"Activity_DateTime\":45306.5625," +
                                "\"Folder_ID\":3,\"Document_ID\":7,\"Description\":\"Opened\",\"User_ID\":\"jdoe\"}]}";
            var activity = JsonConvert.DeserializeObject<DATA05AViewModel>(json).Data.Single();
            Assert.Equal(new DateTime(2024, 1, 15, 13, 30, 0), activity.Activity_DateTime);
            Assert.Equal("Opened", activity.Description);
        }
    }
}

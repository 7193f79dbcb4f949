using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Microsoft.CSharp;
using Xunit;

namespace ServiceHost.Tests
{
    /// <summary>
    /// Runs otSvcHost.exe as a user does (mono, in the foreground) from a folder of its own, with
    /// the update and error-report stand-ins on a free port, and drives Plugin/TestPlugin.cs in it.
    /// </summary>
    public class HostTests : IDisposable
    {
        private static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;
        private static readonly string PluginCopies = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "PelriNor Pro");
        private readonly string dir = Path.Combine(Path.GetTempPath(), "svchost-" + Guid.NewGuid().ToString("N"));
        private readonly string hostDir;
        private readonly string[] copiesBefore = Directory.Exists(PluginCopies) ? Directory.GetFiles(PluginCopies) : new string[0];
        private readonly WebServices.Host web;
        private Process host;

        public HostTests()
        {
            hostDir = Directory.CreateDirectory(Path.Combine(dir, "host")).FullName;
            web = WebServices.Host.Start(0, Path.Combine(dir, "data"));
            foreach (var f in new[] { "otSvcHost.exe", "HexMaster.dll", "otSvcShared.dll", "DotNetZip.dll" })
                File.Copy(Path.Combine(Bin, f), Path.Combine(hostDir, f));
            File.WriteAllText(Path.Combine(hostDir, "otSvcHost.exe.config"),
                "<configuration><appSettings>" +
                "<add key=\"UpdateServiceUrl\" value=\"" + web.BaseUrl + "UpdateService/UpdateInfoAsp.asmx\" />" +
                "<add key=\"MessageProxyUrl\" value=\"" + web.BaseUrl + "UpdateService/MessageProxy.asmx\" />" +
                "</appSettings></configuration>");
        }

        private string BuildPlugin(string version)
        {
            var output = Path.Combine(dir, version, "TestPlugin.otp");
            Directory.CreateDirectory(Path.GetDirectoryName(output));
            var source = File.ReadAllText(Path.Combine(Bin, "Plugin", "TestPlugin.cs")).Replace("\"1.0.0.0\"", "\"" + version + "\"");
            var options = new CompilerParameters(new[] { "System.dll", Path.Combine(Bin, "otSvcShared.dll") }, output);
            var result = new CSharpCodeProvider().CompileAssemblyFromSource(options, source);
            Assert.False(result.Errors.HasErrors, string.Join("\n", result.Errors.Cast<CompilerError>()));
            return output;
        }

        private void StartHost()
        {
            var start = new ProcessStartInfo("mono", "otSvcHost.exe")
            {
                WorkingDirectory = hostDir, UseShellExecute = false,
                RedirectStandardInput = true, RedirectStandardOutput = true, RedirectStandardError = true
            };
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            host = Process.Start(start);
            host.OutputDataReceived += (s, e) => Console.WriteLine(e.Data);
            host.ErrorDataReceived += (s, e) => Console.WriteLine(e.Data);
            host.BeginOutputReadLine();
            host.BeginErrorReadLine();
        }

        private string PluginLog => Path.Combine(hostDir, "TestPlugin.log");

        private static void WaitFor(Func<bool> condition, Func<string> what)
        {
            for (var i = 0; i < 300 && !condition(); i++) Thread.Sleep(100);
            Assert.True(condition(), "timed out waiting for " + what());
        }

        private void WaitForLog(string line, int count = 1)
        {
            WaitFor(() => File.Exists(PluginLog) && File.ReadAllLines(PluginLog).Count(l => l == line) >= count,
                () => line + " in the plug-in's log:\n" + (File.Exists(PluginLog) ? File.ReadAllText(PluginLog) : ""));
        }

        [Fact]
        public void Host_RunsDroppedPlugin_RestartsAfterCrash_ReloadsReplacedFile_StopsOnExit()
        {
            StartHost();
            File.Move(BuildPlugin("1.0.0.0"), Path.Combine(hostDir, "TestPlugin.otp"));
            WaitForLog("start 1.0.0.0");

            File.WriteAllText(Path.Combine(hostDir, "crash"), "");
            WaitForLog("crash 1.0.0.0");
            WaitForLog("start 1.0.0.0", 2);

            File.Copy(BuildPlugin("1.0.0.1"), Path.Combine(hostDir, "TestPlugin.otp"), true);
            WaitForLog("stop 1.0.0.0");
            WaitForLog("start 1.0.0.1");

            host.StandardInput.Close();
            Assert.True(host.WaitForExit(20000));
            WaitForLog("stop 1.0.0.1");
        }

        [Fact]
        public void Host_DownloadsAndAppliesUpdateOfferedByUpdateService()
        {
            File.Move(BuildPlugin("1.0.0.0"), Path.Combine(hostDir, "TestPlugin.otp"));
            var package = Directory.CreateDirectory(Path.Combine(dir, "data", "updates", "TestPlugin", "1.0.0.1")).FullName;
            using (var zip = new Ionic.Zip.ZipFile())
            {
                zip.AddFile(BuildPlugin("1.0.0.1"), "");
                zip.AddFile(Path.Combine(hostDir, "otSvcHost.exe.config"), "");//a file without a version, already beside the host
                zip.Save(Path.Combine(package, "TestPlugin-1.0.0.1.zip"));
            }

            StartHost();
            WaitForLog("start 1.0.0.0");
            WaitForLog("stop 1.0.0.0");
            WaitForLog("start 1.0.0.1");
            Assert.Equal("1.0.0.1", FileVersionInfo.GetVersionInfo(Path.Combine(hostDir, "TestPlugin.otp")).FileVersion);
        }

        [Fact]
        public void Host_PostsErrorLoggedByPluginToErrorReportService()
        {
            File.Move(BuildPlugin("1.0.0.0"), Path.Combine(hostDir, "TestPlugin.otp"));
            StartHost();
            WaitForLog("start 1.0.0.0");

            File.WriteAllText(Path.Combine(hostDir, "error"), "");
            var reports = Path.Combine(dir, "data", "errorreports");
            WaitFor(() => Directory.Exists(reports) && Directory.GetFiles(reports).Any(f => File.ReadAllText(f).Contains("TestPlugin error")), () => "the error report");
        }

        [Fact]
        public void Manager_PausedThenStopped_Exits()
        {
            var manager = otSvcShared.AssemblyManager.Instance;
            manager.Run();
            manager.Pause();
            Thread.Sleep(2000);//the core ends its round and waits
            var exit = new Thread(() => manager.Exit()) { IsBackground = true };
            exit.Start();
            Assert.True(exit.Join(10000), "Exit did not return");
        }

        public void Dispose()
        {
            if (host != null && !host.HasExited) host.Kill();
            web.Dispose();
            Directory.Delete(dir, true);
            if (Directory.Exists(PluginCopies))
                foreach (var f in Directory.GetFiles(PluginCopies).Except(copiesBefore)) File.Delete(f);
        }
    }
}

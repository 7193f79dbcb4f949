using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace otpnet.Tests
{
    public class ServiceHostTests
    {
        /// <summary>
        /// The service host, as installed: otSvcHost.exe with otpnet.otp beside it.
        /// </summary>
        [Fact]
        public void OtpnetServerRunsInTheServiceHost()
        {
            Peer.Settings(Path.GetTempPath());
            string folder = Path.Combine(Path.GetTempPath(), "otSvcHost-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            foreach (var file in new[] { "otSvcHost.exe", "otSvcHost.exe.config", "otSvcShared.dll", "HexMaster.dll", "DotNetZip.dll" })
            {
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file), Path.Combine(folder, file));
            }
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "otpnet.dll"), Path.Combine(folder, "otpnet.otp"));

            var host = Process.Start(new ProcessStartInfo("mono", "otSvcHost.exe")
            {
                WorkingDirectory = folder,
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            });
            host.OutputDataReceived += delegate { };
            host.ErrorDataReceived += delegate { };
            host.BeginOutputReadLine();
            host.BeginErrorReadLine();

            try
            {
                var alice = Peer.Start("alice", 7);
                try
                {
                    Assert.True(alice.Connected);
                    Assert.True(alice.ID > 0);
                }
                finally
                {
                    Peer.Stop(alice);
                }
            }
            finally
            {
                host.StandardInput.Close();
                if (!host.WaitForExit(20000))
                {
                    host.Kill();
                }
                Directory.Delete(folder, true);
            }
        }
    }
}

using System;
using System.Configuration;
using System.IO;
using System.Net;
using System.ServiceModel;
using System.Threading;
using otAULib.OTUpdate;

namespace otAULib
{
    /// <summary>
    /// Asks the update service for the application's latest package at start and then hourly, on
    /// a thread of its own. Without a check callback it installs any package newer than the
    /// running version; with one, the callback decides (through GetSpecificVersion and DoUpdate).
    /// </summary>
    public class AULib
    {
        private readonly string appName;
        private readonly string displayName;
        private readonly Action<AULib> checkForUpdate;
        private readonly Action stopAndWait;
        private readonly ManualResetEvent shutdown = new ManualResetEvent(false);
        private readonly Thread updateThread;

        public string appVersion { get; private set; }

        public AULib(string appName, string version, string displayName, Action<AULib> checkForUpdate, Action stopAndWait = null)
        {
            this.appName = appName;
            this.appVersion = version;
            this.displayName = displayName;
            this.checkForUpdate = checkForUpdate;
            this.stopAndWait = stopAndWait;
            updateThread = new Thread(UpdateLoop) { IsBackground = true, Name = displayName + " updates" };
            updateThread.Start();
        }

        private void UpdateLoop()
        {
            do
            {
                try
                {
                    if (checkForUpdate != null)
                    {
                        checkForUpdate(this);
                    }
                    else
                    {
                        var latest = GetLatest();
                        if (latest != null && new Version(latest.Version) > new Version(appVersion))
                            DoUpdate(latest);
                    }
                }
                catch (Exception ex)
                {
                    Console.Error.WriteLine("{0}: update check failed: {1}", displayName, ex.Message);
                }
            } while (!shutdown.WaitOne(TimeSpan.FromHours(1)));
        }

        private UpdateInfo GetLatest()
        {
            var url = ConfigurationManager.AppSettings["UpdateServiceUrl"] ?? "http://updates.example/UpdateService/UpdateInfoAsp.asmx";
            var factory = new ChannelFactory<UpdateRequestSoap>(new BasicHttpBinding(), new EndpointAddress(url));
            try
            {
                return factory.CreateChannel().GetLatest(appName);
            }
            finally
            {
                factory.Abort();
            }
        }

        /// <summary>
        /// The service's package when it is of that version, else null.
        /// </summary>
        public UpdateInfo GetSpecificVersion(string version)
        {
            var latest = GetLatest();
            return latest != null && new Version(latest.Version) == new Version(version) ? latest : null;
        }

        /// <summary>
        /// Downloads the package, has the application stop (stopAndWait), and puts the package's
        /// files (a .zip's content, else the file itself) in the application's folder.
        /// </summary>
        public void DoUpdate(UpdateInfo update)
        {
            var home = AppDomain.CurrentDomain.BaseDirectory;
            var file = Path.Combine(Path.GetTempPath(), Path.GetFileName(new Uri(update.DownloadUrl).LocalPath));
            using (var wc = new WebClient())
                wc.DownloadFile(update.DownloadUrl, file);

            stopAndWait?.Invoke();
            if (Ionic.Zip.ZipFile.IsZipFile(file))
            {
                using (var zip = new Ionic.Zip.ZipFile(file))
                    zip.ExtractAll(home, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently);
            }
            else
            {
                File.Copy(file, Path.Combine(home, Path.GetFileName(file)), true);
            }
            File.Delete(file);
            appVersion = update.Version;
            Console.WriteLine("{0} updated to {1}", displayName, update.Version);
        }

        public void ShutdownUpdateThread()
        {
            shutdown.Set();
            if (Thread.CurrentThread != updateThread)
                updateThread.Join();
        }
    }
}

using System;
using System.ServiceProcess;
using System.Threading;
using otSvcShared;
using otSvcShared.Helpers;

namespace otSvcHost
{
    /// <summary>
    /// The PelriNor Service Host: runs the plugins beside it through the AssemblyManager and
    /// applies the updates the update service offers for them.
    /// </summary>
    public class otSvcHostCore : ServiceBase
    {
        private Timer updateTimer;

        public otSvcHostCore()
        {
            ServiceName = AssemblyManager.SERVICE_NAME;
            CanPauseAndContinue = true;
            CanShutdown = true;
            Log.InfoLogged += (message, type) => Console.WriteLine(message);
        }

        protected override void OnStart(string[] args)
        {
            AssemblyManager.Instance.Run();
            // first look once the plugins are loaded, then hourly
            updateTimer = new Timer(CheckForUpdates, null, TimeSpan.FromSeconds(5), TimeSpan.FromHours(1));
        }

        protected override void OnPause()
        {
            AssemblyManager.Instance.Pause();
        }

        protected override void OnContinue()
        {
            AssemblyManager.Instance.Run();
        }

        protected override void OnStop()
        {
            updateTimer?.Dispose();
            AssemblyManager.Instance.Exit(AssemblyManager.SHUTDOWN_USER);
            // the log pipe's loop ends with the host (under Mono the exit's abort can miss it, and the process stays)
            PipeClient.Running = false;
        }

        protected override void OnShutdown()
        {
            updateTimer?.Dispose();
            AssemblyManager.Instance.Exit(AssemblyManager.SHUTDOWN_OS);
        }

        private void CheckForUpdates(object state)
        {
            try
            {
                foreach (var uri in AssemblyManager.Instance.CheckForUpdates())
                    AssemblyManager.Instance.InstallUpdate(uri);
            }
            catch (Exception ex)
            {
                Log.Error(Log.App.ServiceHost, Log.Category.Service, ex);
            }
        }
    }
}

using System;
using otSvcShared;

namespace otpnet
{
    /// <summary>
    /// Runs the otpnet server of this machine's region inside the service host (026), which loads
    /// it from otpnet.otp beside otSvcHost.exe.
    /// </summary>
    public class ServerPlugin : MarshalByRefObject, IotServiceHostPlugin
    {
        // States as AssemblyManager numbers them.
        private const int STATE_SHUTDOWN = 2;
        private const int STATE_RUNNING = 8;
        private const int STATE_PAUSED = 16;

        private Server server;

        public event StartupCompleteHandler StartupComplete;
        public event StartupFailedHandler StartupFailed;
        public event ServicePausedHandler Paused;
        public event ResumedHandler Resumed;
        public event ResumeFailedHandler ResumeFailed;
        public event ErrorEncounteredHandler ErrorEncountered;
        public event ShutdownCompleteHandler ShutdownComplete;
        public event InfoMessageHandler InfoMessage;

        public string ServiceName
        {
            get { return "otpnet Server"; }
        }

        public int State { get; private set; } = STATE_SHUTDOWN;

        public void StartService()
        {
            bool resuming = State == STATE_PAUSED;
            try
            {
                if (server == null)
                {
                    Network.Logged += Network_Logged;
                    server = new Server(Server.DefaultRegion, false);
                }

                server.Start();
                State = STATE_RUNNING;

                if (resuming)
                {
                    Resumed?.Invoke(this);
                }
                else
                {
                    StartupComplete?.Invoke(this);
                }
            }
            catch (Exception ex)
            {
                State = STATE_SHUTDOWN;
                if (resuming)
                {
                    ResumeFailed?.Invoke(this, ex);
                }
                else
                {
                    StartupFailed?.Invoke(this, ex);
                }
            }
        }

        public void PauseService()
        {
            server?.Stop();
            State = STATE_PAUSED;
            Paused?.Invoke(this);
        }

        public void StopService()
        {
            server?.Stop();
            State = STATE_SHUTDOWN;
        }

        public void PostData(string data)
        {
        }

        public void Shutdown(int reason)
        {
            StopService();
            ShutdownComplete?.Invoke(this, reason);
        }

        public void Unload()
        {
            Network.Logged -= Network_Logged;
            server?.Dispose();
            server = null;
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        private void Network_Logged(LogLevel level, string message)
        {
            if (level <= LogLevel.Info)
            {
                InfoMessage?.Invoke(this, message);
            }
        }
    }
}

// A plug-in for the service host built by the tests (and by hand, see the notes), not part of the
// product. Files dropped beside the host drive it: "crash" makes it fail (and ask for a restart),
// "error" makes it log an error. It notes what it does in TestPlugin.log beside the host.
using System;
using System.IO;
using System.Reflection;
using System.Threading;
using otSvcShared;
using otSvcShared.Helpers;

[assembly: AssemblyFileVersion(TestPlugin.Version)]

public class TestPlugin : MarshalByRefObject, IotServiceHostPlugin
{
    public const string Version = "1.0.0.0";

    public event StartupCompleteHandler StartupComplete;
    public event StartupFailedHandler StartupFailed;
    public event ServicePausedHandler Paused;
    public event ResumedHandler Resumed;
    public event ResumeFailedHandler ResumeFailed;
    public event ErrorEncounteredHandler ErrorEncountered;
    public event ShutdownCompleteHandler ShutdownComplete;
    public event InfoMessageHandler InfoMessage;

    private Timer timer;

    public string ServiceName { get { return "TestPlugin"; } }

    public int State { get; private set; }

    private static string Beside(string name)
    {
        return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name);
    }

    private static void Note(string what)
    {
        File.AppendAllText(Beside("TestPlugin.log"), what + " " + Version + "\n");
    }

    public void StartService()
    {
        State = AssemblyManager.STATE_RUNNING;
        Note("start");
        timer = new Timer(Poll, null, 100, 100);
        if (StartupComplete != null) StartupComplete(this);
    }

    private void Poll(object state)
    {
        if (File.Exists(Beside("crash")))
        {
            File.Delete(Beside("crash"));
            StopService();
            Note("crash");
            if (ErrorEncountered != null) ErrorEncountered(this, new InvalidOperationException("TestPlugin crashed"), false);
        }
        if (File.Exists(Beside("error")))
        {
            File.Delete(Beside("error"));
            Log.Error(Log.App.ServiceHost, Log.Category.Service, new InvalidOperationException("TestPlugin error"));
        }
    }

    public void PauseService()
    {
        State = AssemblyManager.STATE_PAUSED;
        if (Paused != null) Paused(this);
    }

    public void StopService()
    {
        if (timer != null) timer.Dispose();
        State = AssemblyManager.STATE_SHUTDOWN;
    }

    public void PostData(string data)
    {
    }

    public void Shutdown(int reason)
    {
        StopService();
        Note("stop");
        if (ShutdownComplete != null) ShutdownComplete(this, reason);
    }

    public void Unload()
    {
        ThreadPool.QueueUserWorkItem(_ => AppDomain.Unload(AppDomain.CurrentDomain));
    }

    public override object InitializeLifetimeService()
    {
        return null;
    }
}

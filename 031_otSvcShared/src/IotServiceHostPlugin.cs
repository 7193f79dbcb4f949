/*
 * Defines the contract through which a plugin service is driven. The caller starts, pauses, stops,
 * shuts down and unloads it, pushes text in through PostData, and reads ServiceName and an integer
 * State. The plugin answers through events that each pass the plugin as sender, so one handler can
 * serve many plugins. Failure events carry the exception, and ErrorEncountered also says whether
 * the error is recoverable.
 */
using System;

namespace otSvcShared
{
    public interface IotServiceHostPlugin
    {
        event StartupCompleteHandler StartupComplete;
        event StartupFailedHandler StartupFailed;
        event ServicePausedHandler Paused;
        event ResumedHandler Resumed;
        event ResumeFailedHandler ResumeFailed;
        event ErrorEncounteredHandler ErrorEncountered;
        event ShutdownCompleteHandler ShutdownComplete;
        event InfoMessageHandler InfoMessage;


        string ServiceName { get; }
        int State { get; }

        void StartService();
        void PauseService();
        void StopService();
        void PostData(string data);
        void Shutdown(int reason);
        void Unload();
    }

    public delegate void ErrorEncounteredHandler(IotServiceHostPlugin sender, Exception e, bool IsRecoverable);
    public delegate void InfoMessageHandler(IotServiceHostPlugin sender, String message);
    public delegate void ResumeFailedHandler(IotServiceHostPlugin sender, Exception e);
    public delegate void ResumedHandler(IotServiceHostPlugin sender);
    public delegate void ServicePausedHandler(IotServiceHostPlugin sender);
    public delegate void ShutdownCompleteHandler(IotServiceHostPlugin sender, int shutdownReason);
    public delegate void StartupCompleteHandler(IotServiceHostPlugin sender);
    public delegate void StartupFailedHandler(IotServiceHostPlugin sender, Exception e);
}

/*
 * Relays callbacks from the management service to local code by raising LoggedEvent for log
 * messages and StatusChangedEvent for configuration status changes. Each method does nothing when
 * no handler is attached.
 */
using cytelor.ManagementContract;
using ServiceRegistryHelper;

namespace cytelor.Server.ManagementWindow
{
    /// <summary>
    /// With UseSynchronizationContext false, WCF runs these callbacks on its own threads instead of
    /// the UI thread, so any handler that touches UI elements must marshal to the dispatcher
    /// itself.
    /// </summary>
    [System.ServiceModel.CallbackBehavior(UseSynchronizationContext = false)]
    public class ManagementServiceCallback : IManagementCallback
    {
        public event LoggedHandler LoggedEvent;
        public delegate void LoggedHandler(string message, string error);
        public event ConfigStatusHandler StatusChangedEvent;
        public delegate void ConfigStatusHandler(string ConfigName, ConfigStatus status);
        public delegate void CompletedHandler(bool Success);
        public delegate void ProgressHandler(double Current, double Total);

        public void Log(string message, string error)
        {
            if (LoggedEvent != null)
                LoggedEvent(message, error);
        }

        public void StatusChanged(string ConfigName, ConfigStatus status)
        {
            if (StatusChangedEvent != null)
                StatusChangedEvent(ConfigName, status);
        }   
    }
}

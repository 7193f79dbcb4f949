namespace otSvcShared.Helpers
{
    /// <summary>
    /// A service part that can be started, stopped and restarted while its process lives.
    /// </summary>
    public interface ILive
    {
        void StartService();
        void StopService();
        void RestartService();
    }
}

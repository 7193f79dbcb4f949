using System;

namespace cytelor.Server
{
    /// <summary>
    /// A company's worker: its database, its portal hub and the checks it runs.
    /// </summary>
    public interface IServerManager : IDisposable
    {
        PortalHub Hub { get; set; }
        void InitializeHub();
        void UpdateChecker();
    }
}

using ServiceRegistryHelper;
using System.ServiceModel;

namespace cytelor.ManagementContract
{
    /// <summary>
    /// Called by the service only on subscribed clients.
    /// </summary>
    public interface IManagementCallback
    {
        [OperationContract]
        void Log(string message, string error);

        [OperationContract]
        void StatusChanged(string ConfigName, ConfigStatus status);
    }
}

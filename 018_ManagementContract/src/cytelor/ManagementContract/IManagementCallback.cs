using ServiceRegistryHelper;
using System.ServiceModel;

namespace cytelor.ManagementContract
{
    /// <summary>
    /// Called by the service only on subscribed clients. The calls are one-way: the service sends
    /// them from several threads at once, and Mono's duplex channel loses replies that cross them.
    /// </summary>
    public interface IManagementCallback
    {
        [OperationContract(IsOneWay = true)]
        void Log(string message, string error);

        [OperationContract(IsOneWay = true)]
        void StatusChanged(string ConfigName, ConfigStatus status);
    }
}

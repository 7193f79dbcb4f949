using System.ServiceModel;
using ServiceRegistryHelper;

namespace cytelor.Server.ChildRole
{
    /// <summary>
    /// What a company's worker process tells the service (its parent).
    /// </summary>
    [ServiceContract]
    public interface IExtendedChildToParentIpc
    {
        [OperationContract]
        void LogMessage(string configName, string level, string message);
        [OperationContract]
        void UpdateChildStatus(string configName, ConfigStatus status);
        [OperationContract]
        void PostDatabaseUpdatedNotification(string version);
    }
}

using System.ServiceModel;

namespace cytelor.Server.ParentRole
{
    /// <summary>
    /// What the service (the parent) asks of a company's worker process.
    /// </summary>
    [ServiceContract]
    public interface IExtendedParentToChildIpc
    {
        [OperationContract]
        void StartServer(string displayName, string sqlConnectionString, string portalEndpoint);
        [OperationContract]
        void StopServer();
    }
}

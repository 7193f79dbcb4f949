/*
 * Defines the request-reply operations a client calls on the management service, paired with
 * IManagementCallback for calls back to subscribed clients. None is marked one-way, so each call
 * waits for the service's reply or fault.
 */
using ServiceRegistryHelper;
using System.Collections.Generic;
using System.ServiceModel;
using System.Threading.Tasks;

namespace cytelor.ManagementContract
{
    [ServiceContract(CallbackContract = typeof(IManagementCallback))]
    public interface IManagementService
    {
        /// <summary>
        /// Subscribe and Unsubscribe report their outcome as a bool instead of through the
        /// callback.
        /// </summary>
        [OperationContract]
        bool Subscribe();

        [OperationContract]
        bool Unsubscribe();

        [OperationContract]
        List<SQLConfig> GetSqlConfigurations();

        [OperationContract]
        void SetSqlConfigurations(List<SQLConfig> configs);

        [OperationContract]
        void UpdateOrAddSqlConfig(SQLConfig sql);

        [OperationContract]
        void DeleteConfig(string FolderName);

        [OperationContract]
        void StartService();

        [OperationContract]
        void StopService();

        [OperationContract]
        void RestartService();

        [OperationContract]
        ConfigStatus GetConfigStatus(string Name);

        /// <summary>
        /// The returned name is the kind of string that GetConfigStatus, StartSpecificServiceName
        /// and StopSpecificServiceName take.
        /// </summary>
        [OperationContract]
        string GetConfigName(string server, string instance, string database);

        [OperationContract]
        void StartSpecificServiceName(string configName);

        [OperationContract]
        void StopSpecificServiceName(string configName);

    }
}

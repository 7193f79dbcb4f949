/*
 * Builds the net.tcp address of the management service and wraps a duplex WCF proxy for it.
 * ManagementServiceClient answers the contract synchronously through explicit implementations,
 * while its public methods for the slower operations run the same channel call on a thread-pool
 * task.
 */
using ServiceRegistryHelper;
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading.Tasks;

namespace cytelor.ManagementContract
{
    public static class WCFUris
    {
        private static readonly string ManagementURI = "net.tcp://{0}:9011/ManagementService";
        public static string ManagementServiceURI(string host=null)
        {
            if (string.IsNullOrWhiteSpace(host))
                host = "localhost";

            return string.Format(ManagementURI, host);
        }
    }

    public class ManagementServiceClient : DuplexClientBase<IManagementService>, IManagementService
    {
        /// <summary>
        /// callbackInstance supplies the IManagementCallback object that receives Log and
        /// StatusChanged from the service on this channel.
        /// </summary>
        public ManagementServiceClient(InstanceContext callbackInstance, Binding binding, EndpointAddress remoteAddress) : base(callbackInstance, binding, remoteAddress)
        {
        }
        public bool Subscribe() => Channel.Subscribe();
        public bool Unsubscribe() => Channel.Unsubscribe();
        // The operations answer synchronously on the wire (Mono's WCF can't carry Task results); the client still
        // offers them as tasks.
        public Task<List<SQLConfig>> GetSqlConfigurations() => Task.Factory.StartNew(() => Channel.GetSqlConfigurations());
        /// <summary>
        /// Which overload runs depends on the reference type: through IManagementService the call
        /// blocks, through ManagementServiceClient it returns a task whose fault carries any
        /// channel exception.
        /// </summary>
        List<SQLConfig> IManagementService.GetSqlConfigurations() => Channel.GetSqlConfigurations();
        public void SetSqlConfigurations(List<SQLConfig> configs)=>Channel.SetSqlConfigurations(configs);
        public Task UpdateOrAddSqlConfig(SQLConfig sql)=>Task.Factory.StartNew(() => Channel.UpdateOrAddSqlConfig(sql));
        void IManagementService.UpdateOrAddSqlConfig(SQLConfig sql)=>Channel.UpdateOrAddSqlConfig(sql);
        public Task DeleteConfig(string FolderName)=>Task.Factory.StartNew(() => Channel.DeleteConfig(FolderName));
        void IManagementService.DeleteConfig(string FolderName)=>Channel.DeleteConfig(FolderName);
        /// <summary>
        /// These operations stay synchronous in both views, so the caller waits for the service's
        /// reply.
        /// </summary>
        public void StartService()=>Channel.StartService();
        public void StopService()=>Channel.StopService();
        public void RestartService()=>Channel.RestartService();
        public ConfigStatus GetConfigStatus(string Name)=>Channel.GetConfigStatus(Name);
        public string GetConfigName(string server, string instance, string database)=> Channel.GetConfigName(server, instance, database);
        public Task StartSpecificServiceName(string configName)=> Task.Factory.StartNew(() => Channel.StartSpecificServiceName(configName));
        void IManagementService.StartSpecificServiceName(string configName)=> Channel.StartSpecificServiceName(configName);
        public Task StopSpecificServiceName(string configName)=> Task.Factory.StartNew(() => Channel.StopSpecificServiceName(configName));
        void IManagementService.StopSpecificServiceName(string configName)=> Channel.StopSpecificServiceName(configName);
    }
}

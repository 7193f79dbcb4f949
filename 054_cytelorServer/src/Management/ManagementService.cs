/*
 * A WCF management endpoint. It reads and edits SQL configurations kept in the registry, starts
 * and stops the hosted services through cytelorStartUp, and pushes log lines and status changes to
 * subscribed clients. Subscribed callback channels are kept in one static list shared by all
 * service instances and guarded by channelLock. Log, StatusChanged and CloseCallbackChannels copy
 * that list under the lock and call the channels outside it, so a channel removed during a
 * callback does not disturb the loop.
 */
using cytelor.ManagementContract;
using ServiceRegistryHelper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.Threading.Tasks;
using otSvcShared.Helpers;

namespace cytelor.Server.Management
{
    [ServiceBehavior(ConcurrencyMode = ConcurrencyMode.Single, AddressFilterMode = AddressFilterMode.Any)]
    public class ManagementService : IManagementService, ILive
    {
        /// <summary>
        /// Closes every subscribed channel from a snapshot, so closing or faulting a channel cannot
        /// change the list while it is being iterated.
        /// </summary>
        public static void CloseCallbackChannels()
        {
            List<IManagementCallback> channels;
            lock (channelLock)
                channels = CallbackChannels.ToList();
            foreach (var cb in channels)
                ((ICommunicationObject)cb).Close();
        }

        /// <summary>
        /// Guards the callback list. Monitor locks are re-entrant, so the nested locks taken in the
        /// getter and in onError do not deadlock on the same thread.
        /// </summary>
        static object channelLock = new object();
            static List<IManagementCallback> _callbackChannels;
        /// <summary>
        /// Creates the list the first time it is read and, at that moment only, installs the
        /// ManagementExtensions.onError hook.
        /// </summary>
        private static List<IManagementCallback> CallbackChannels
        {
            get
            {
                lock (channelLock)
                {
                    if (_callbackChannels == null)
                    {
                        _callbackChannels = new List<IManagementCallback>();

                        // When a callback fails, this hook drops the failing channel from the
                        // list, so later broadcasts skip it.
                        ManagementExtensions.onError = (IManagementCallback z) => 
                       {
                           lock (channelLock)
                           {
                               if (CallbackChannels.Contains(z))
                               {
                                   CallbackChannels.Remove(z);
                               }
                           }
                       };

                    }
                    return _callbackChannels;
                }
            }
            set { _callbackChannels = value; }
        }

        /// <summary>
        /// Registers the calling client's callback channel, taken from the current operation, once;
        /// a repeat call does not add it again. A Faulted handler removes the channel later. Any
        /// exception is reported only as false.
        /// </summary>
        public bool Subscribe()
        {
            try
            {
                var channel = OperationContext.Current.GetCallbackChannel<IManagementCallback>();
                ((ICommunicationObject)channel).Faulted += ManagementService_Faulted;
                lock (channelLock)
                {
                    if (!CallbackChannels.Contains(channel))
                        CallbackChannels.Add(channel);
                }

                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Removes the faulted channel and detaches this handler, so the closed channel keeps no
        /// reference to it.
        /// </summary>
        private void ManagementService_Faulted(object sender, EventArgs e)
        {
            lock (channelLock)
                CallbackChannels.Remove((IManagementCallback)sender);
            ((ICommunicationObject)sender).Faulted -= ManagementService_Faulted;
        }

        /// <summary>
        /// Removes the caller's channel if present; any exception is reported only as false.
        /// </summary>
        public bool Unsubscribe()
        {
            try
            {
                var channel = OperationContext.Current.GetCallbackChannel<IManagementCallback>();
                lock (channelLock)
                {
                    if (CallbackChannels.Contains(channel))
                        CallbackChannels.Remove(channel);
                }

                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Reads the registry on a thread-pool task and blocks on Result, so a failure reaches the
        /// caller as an AggregateException. Each registry folder gives one SQLConfig, whose Status
        /// is looked up by its Display name.
        /// </summary>
        public List<SQLConfig> GetSqlConfigurations()
        {
            var task = Task.Factory.StartNew<List<SQLConfig>>(() => {

                var dataItems = new List<SQLConfig>();
                var names = ServiceRegistryHelper.RegistryHelper.CompanyRegistryFolders();
                foreach (var regName in names)
                {
                    var sql = RegistryHelper.CreateSQLConfigFromRegistry(regName, false);
                    sql.Status = GetConfigStatus(sql.Display);
                    dataItems.Add(sql);
                }

                return dataItems;
            });

            return task.Result;
        }

        public void UpdateOrAddSqlConfig(SQLConfig sql)
        {
            var task = Task.Factory.StartNew(() => {
                RegistryHelper.UpdateOrAddConfig(sql);
            });

            task.Wait();
        }

        /// <summary>
        /// Removes the registry entry first and the cached status second, both before the call
        /// returns.
        /// </summary>
        public void DeleteConfig(string FolderName)
        {
            var task = Task.Factory.StartNew(() => {
                RegistryHelper.RemoveConfig(FolderName);
                cytelorStartUp.RemoveConfigStatus(FolderName);
            });

            task.Wait();
        }

        /// <summary>
        /// Starts the services in the background and returns at once; StopServicesAndWait is the
        /// blocking alternative.
        /// </summary>
        public void StartService()
        {
            StartServicesTask().Start();
        }


        public void StopService()
        {
            StopServicesTask().Start();
        }

        public void StopServicesAndWait()
        {
            cytelorStartUp.StopAllServicesAndWait();
        }

        public void RestartService()
        {
            RestartServicesTask().Start();
        }

        /// <summary>
        /// Fire-and-forget: the caller is not told of failures, and subscribers get a log message
        /// only after the overwrite finishes.
        /// </summary>
        public void SetSqlConfigurations(List<SQLConfig> configs)
        {
            Task.Factory.StartNew(() =>
            {
                RegistryHelper.OverwriteConfigurations(configs);
                Log("Configurations Saved: Services restart recommended.");
            });
        }

        private Task StartServicesTask()
        {
            return new Task(() =>
            {
                cytelorStartUp.StartAllServices();
            });
        }

        private Task StopServicesTask()
        {
            return new Task(() =>
            {
                cytelorStartUp.StopAllServices();
            });
        }

        private Task RestartServicesTask()
        {
            return new Task(() =>
            {
                cytelorStartUp.RestartAllServices();
            });
        }

        internal void RemoveConfigStatus(string name)
        {
            cytelorStartUp.RemoveConfigStatus(name);
        }

        public ConfigStatus GetConfigStatus(string Name)
        {
            return cytelorStartUp.GetConfigStatus(Name);
        }

        /// <summary>
        /// Sends a log line to every subscriber; CallbackSafe wraps each call.
        /// </summary>
        public static void Log(string message, string error = "")
        {
            List<IManagementCallback> channels;
            lock (channelLock)
                channels = CallbackChannels.ToList();
            foreach (var cb in channels)
                cb.CallbackSafe(c => c.Log(message, error));
        }

        public static void StatusChanged(string name, ConfigStatus status)
        {
            List<IManagementCallback> channels;
            lock (channelLock)
                channels = CallbackChannels.ToList();
            foreach (var cb in channels)
                cb.CallbackSafe(c => c.StatusChanged(name, status));
        }

        /// <summary>
        /// Returns null when no registry folder matches the server, instance and database.
        /// </summary>
        public string GetConfigName(string server, string instance, string database)
        {
            var config = cytelorStartUp.FindRegFolderFor(server, instance, database);
            return config == null ? null : config.Display;
        }

        /// <summary>
        /// Starts one configuration in the background without waiting for it.
        /// </summary>
        public void StartSpecificServiceName(string configName)
        {
            Task.Factory.StartNew(() => cytelorStartUp.StartSpecificServer(configName));
        }

        public void StopSpecificServiceName(string configName)
        {
            Task.Factory.StartNew(() => cytelorStartUp.StopSpecificServer(configName));
        }
    }
}

/*
 * Runs one child process per registry configuration in the parent process, keyed by the
 * configuration's Display name. ServiceStack holds the live child and its configuration and is
 * guarded by stackLock. ServiceStatuses keeps the last status for every name, even after its child
 * is gone. isWorking serialises start, stop and restart requests; these nest, for example Restart
 * calls StopAndWait, which calls StopAll, and this works because Monitor locks are reentrant. A
 * start moves a name through Starting and StartingChildProcess. When the child's channel appears,
 * the name moves to Starting_ChannelConnected and StartServer is sent over IPC. When the process
 * ends, its entry is removed and the status is set from the exit code.
 */
using cytelor.Server.ParentRole;
using ServiceRegistryHelper;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Xml.Serialization;

namespace cytelor.Server {
    public static class cytelorStartUp {

        public static event Error PostError;
        public static event Log PostLog;
        public static event Update PerformUpdate;

        public delegate void CallBackStuff(double CurrentCount, double TotalCount);
        public delegate void Error(Exception ex, bool fatal = false);
        public delegate void Log(string message, params object[] args);
        public delegate void Update(string version);

        public class ChildProcessConfigGroup {
            public CustomizedChildProcess ChildProcess;
            public SQLConfig Config;
        }
        #region Variables
        static object stackLock = new object();
        /// <summary>
        /// An entry is added only after its process has started and is removed only by the
        /// ProccessEnded event; all access takes stackLock.
        /// </summary>
        static Dictionary<String, ChildProcessConfigGroup> ServiceStack = new Dictionary<String, ChildProcessConfigGroup>();
        /// <summary>
        /// A name missing here reports Unknown through GetConfigStatus.
        /// </summary>
        static ConcurrentDictionary<string, ConfigStatus> ServiceStatuses = new ConcurrentDictionary<string, ConfigStatus>();
        /// <summary>
        /// Resolved against the current directory once, when the class is first used.
        /// </summary>
        static string pathToDll = Path.Combine(Environment.CurrentDirectory, "cytelor.serverchild.exe");
        static object isWorking = new object();
        
        #endregion

        #region Process Manager

        static CustomizedProcessManager ProcessManager;

        /// <summary>
        /// If the manager cannot be created, the error goes only to the console and ProcessManager
        /// stays null. Each later start then throws inside StartSpecificServer's try, which marks
        /// the name Error_Stopping.
        /// </summary>
        static cytelorStartUp () {
            try {
                ProcessManager = new CustomizedProcessManager();

                ProcessManager.ProcessStateChanged += ProcessManager_ProcessStateChanged;
            } catch(Exception ex) {
                Console.WriteLine(ex.ToString());
            }
        }

        static void ProcessManager_ProcessStateChanged(object sender, ChildProcesses.ProcessStateChangedEventArgs e) {
            
            lock(stackLock) {
                // Events from processes not held in ServiceStack are ignored.
                if(ServiceStack.Where(x => x.Value.ChildProcess.Process.Id == e.ChildProcess.Process.Id).Count() == 0) return;
            }
            SQLConfig config;
            lock(stackLock) {
                config = ServiceStack.Where(x => x.Value.ChildProcess.Process.Id == e.ChildProcess.Process.Id).FirstOrDefault().Value.Config;

            }
            LogStuff("info", "{0} : {1} : {2}", config.Display, e.Action, e.Data ?? "No Data");

            switch(e.Action) {
                case ChildProcesses.ProcessStateChangedEnum.ChannelAvailable:
                    Task.Factory.StartNew(() => {
                        LogStuff("info", "Child Channel became available");
                        // Acts only while the name is still StartingChildProcess, so a repeated or
                        // late channel event does not send StartServer again. It runs on a task so
                        // the IPC call does not block the event callback.
                        if(ServiceStatuses[config.Display] == ConfigStatus.StartingChildProcess) {
                            UpdateServiceStatus(config.Display, ConfigStatus.Starting_ChannelConnected);
                            var ipc = (IExtendedParentToChildIpc)e.ChildProcess.ParentChildIpc;
                            ipc.StartServer(config.Display, RegistryHelper.SqlConnectionStringFromConfig(config).ToString(), RegistryHelper.CheckPortalEndpoingFromRegistry(config.Display));
                        }
                    });
                    break;
                case ChildProcesses.ProcessStateChangedEnum.ErrorOccured:
                    Console.WriteLine(e.Data);
                    break;
                case ChildProcesses.ProcessStateChangedEnum.ProccessEnded:
                    lock(stackLock) {
                        ServiceStack.Remove(config.Display);
                    }
                    // Exit code 0 gives Stopped; any other code gives Error_Stopping. Removing the
                    // entry first is what lets StopAllServicesAndWait see ServiceStack empty.
                    UpdateServiceStatus(config.Display, e.ChildProcess.Process.ExitCode == 0 ? ConfigStatus.Stopped : ConfigStatus.Error_Stopping);
                    break;
            }
        }




        #endregion

        #region Internal Methods

        public static void StartAllServices () {
            lock(isWorking) {
                LogStuff("info", "Starting hub...");
                try {
                    // An exception from reading the folders, or from a folder's configuration
                    // (read outside StartSpecificServer's try), reaches PostError and skips the
                    // remaining folders.
                    var paths = RegistryHelper.CompanyRegistryFolders();

                    foreach(var path in paths) {
                        StartSpecificServer(path);
                    }

                    LogStuff("info", "Sent message to all child process to start.");
                } catch(Exception ex) {
                    PostError.Invoke(ex);
                }
            }
        }

        public static void StopAllServices () {
            lock(isWorking) {
                lock(stackLock) {
                    // StopSpecificServer only schedules tasks and re-enters stackLock reentrantly,
                    // so the dictionary does not change during this loop. The scheduled tasks wait
                    // for stackLock until the loop ends.
                    foreach(var us in ServiceStack) {
                        StopSpecificServer(us.Key);
                    }
                }
                LogStuff("info", "Sent message to all child process to stop.");
            }
        }

        /// <summary>
        /// Polls once a second until every known status is Stopped or Error_Stopping and every worker
        /// has ended (a worker reports Stopped before it exits; its name starts again only once it
        /// has left ServiceStack), with no time limit. With no statuses it returns at once.
        /// </summary>
        public static void StopAllServicesAndWait () {
            lock(isWorking) {
                StopAllServices();
                // The wait holds isWorking, blocking other start and stop requests. Process events
                // do not take isWorking, so the status and ServiceStack updates it waits for can
                // still happen.
                while(ServiceStatuses.All(x => x.Value == ConfigStatus.Stopped || x.Value == ConfigStatus.Error_Stopping) == false || ServiceStack.Count > 0) {
                    Thread.Sleep(1000);
                }
            }
        }

        public static void RestartAllServices () {
            lock(isWorking) {
                StopAllServicesAndWait();
                StartAllServices();
            }
        }

        public static void StartSpecificServer (String regFolder) {
            lock(isWorking) {
                var data = RegistryHelper.CreateSQLConfigFromRegistry(regFolder);
                var connectionString = RegistryHelper.SqlConnectionStringFromConfig(data);
                //Check for disconnected and not running status
                ConfigStatus check = GetConfigStatus(data.Display);
                // Example: a name whose status is Starting or Started is refused with the "already
                // running" message; Unknown, Stopped or Error_Stopping with a non-blank connection
                // string starts a child.
                if(!string.IsNullOrWhiteSpace(connectionString.ToString()) && (check == ConfigStatus.Unknown || check == ConfigStatus.Error_Stopping || check == ConfigStatus.Stopped)) {
                    UpdateServiceStatus(data.Display, ConfigStatus.Starting);

                    try {
                        LogStuff("info", "Creating Server For " + data.Display);

                        var startInfo = new ProcessStartInfo(pathToDll);

                        startInfo.CreateNoWindow = true;
                        startInfo.UseShellExecute = false;

                        var process = new CustomizedChildProcess();


                        ProcessManager.StartChildProcess(startInfo, process);
                        LogStuff("info", string.Format("Process created for {0} with ID: {1}", data.Display, process.Process.Id));

                        lock(stackLock) {
                            // Add throws if the name is still in ServiceStack; the catch then
                            // marks it Error_Stopping and reports through PostError.
                            ServiceStack.Add(data.Display, new ChildProcessConfigGroup { ChildProcess = process, Config = data });
                        }
                        // Set only after the entry is in ServiceStack, and the channel handler
                        // requires exactly this status before it sends StartServer.
                        UpdateServiceStatus(data.Display, ConfigStatus.StartingChildProcess);

                    } catch(Exception ex) {
                        UpdateServiceStatus(data.Display, ConfigStatus.Error_Stopping);

                        PostError.Invoke(new Exception("Could not create process for registry folder [" + data.Display + "]", ex));
                    }
                } else {
                    if(string.IsNullOrWhiteSpace(connectionString.ToString())) {
                        LogStuff("info", "Could not create hub for registry folder [" + data.Display + "] Please check the connection registry keys.");
                    } else {
                        LogStuff("info", "[" + data.Display + "] is already running, stop it to start it again.");
                    }

                }
            }
        }
        
        /// <summary>
        /// Returns at once; unknown names are ignored. The stop runs on a background task, and
        /// removing the entry is left to the ProccessEnded event.
        /// </summary>
        public static void StopSpecificServer(string ServerName) {
            lock(isWorking) {
                lock(stackLock) {
                    if(ServiceStack.ContainsKey(ServerName)) {
                        Task.Factory.StartNew(() => {
                            ChildProcessConfigGroup itm;
                            lock(stackLock) {
                                itm = ServiceStack[ServerName];

                            }
                            ManualResetEvent continueEvent = new ManualResetEvent(false);

                            // StopServer runs on its own task so a hanging IPC call holds this
                            // sequence up for at most 20 seconds.
                            Task.Factory.StartNew(() => {
                                var ipc = (IExtendedParentToChildIpc)itm.ChildProcess.ParentChildIpc;
                                ipc.StopServer();
                                continueEvent.Set();
                            });
                            continueEvent.WaitOne(TimeSpan.FromSeconds(20));

                            int j = 0;
                            // After the stop request, the process gets up to five one-second polls
                            // to exit before it is killed, about 25 seconds in the worst case.
                            while(!itm.ChildProcess.Process.HasExited && j < 5) {
                                j++;
                                Thread.Sleep(1000);
                            }

                            if(!itm.ChildProcess.Process.HasExited)
                                itm.ChildProcess.Process.Kill();
                        });
                    }
                }
            }
        }

        #endregion

        #region Status Things
        internal static void UpdateServiceStatus (string name, ConfigStatus status) {
            // The status is stored before listeners are told, so GetConfigStatus already returns
            // it when they react.
            ServiceStatuses[name] = status;
            LogStuff("info", "{0} : Status Changed: {1}", name, status);
            Management.ManagementService.StatusChanged(name, status);

            // The dictionary is never empty here, since the name was just written, so these
            // summaries reflect real entries.
            if(ServiceStatuses.All(x => x.Value == ConfigStatus.Stopped || x.Value == ConfigStatus.Error_Stopping)) {
                LogStuff("info", "All cytelor services stopped");
            } else if(ServiceStatuses.All(x => x.Value == ConfigStatus.Started)) {
                LogStuff("info", "All cytelor services started");
            }
        }

        /// <summary>
        /// Once removed, the name reports Unknown, so StartSpecificServer treats it as startable.
        /// </summary>
        public static void RemoveConfigStatus (string name) {
            if(ServiceStatuses.ContainsKey(name))
                ServiceStatuses.TryRemove(name, out _);
        }

        public static ConfigStatus GetConfigStatus (string name) {
            if(ServiceStatuses.TryGetValue(name, out var status)) return status;
            else return ConfigStatus.Unknown;
        }
        #endregion

        public static void LogStuff (string level, string message) {
            // The level argument is not forwarded; PostLog subscribers receive only the message
            // text.
            if(PostLog != null) { PostLog.Invoke(message); }
        }

        public static void LogStuff (string level, string message, params object[] args) {
            // Formats with string.Format before logging, so the arguments must match the
            // placeholders in message.
            LogStuff(level, string.Format(message, args));
        }



        public static void NotifyProgramToUpdate(string version) {
            if(PerformUpdate != null) { PerformUpdate(version); }
        }

        public static SQLConfig FindRegFolderFor(string server, string instance, string database) {
            var paths = RegistryHelper.CompanyRegistryFolders();
            foreach(var path in paths) {
                var config = RegistryHelper.CreateSQLConfigFromRegistry(path, true);

                // Compares server, instance and database case-insensitively through ToLower and
                // returns the first folder that matches; null if none does.
                if(config.Server.ToLower() == server.ToLower() && config.Instance.ToLower() == instance.ToLower() && config.Database.ToLower() == database.ToLower()) {
                    return config;
                }
            }

            return null;
        }
    }
}

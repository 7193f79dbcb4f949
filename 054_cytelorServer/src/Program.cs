/*
 * Serves as the entry point of a child process that talks to a parent process. Main polls each
 * second until the IPC channel to the parent is available or shutdown is requested. It then stores
 * the channel on a background task and sleeps until shutdown. The static helpers send log lines,
 * status changes and database-version notices to the parent over that channel, each on its own
 * task. Until the channel is stored, log lines go to the console and the other messages are
 * dropped.
 */
using cytelor.Server.ChildRole;
using ServiceRegistryHelper;
using System;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;

namespace cytelor.Server 
{
    public static class Program
    {
        public static String DisplayName;
        static object commLock = new object();

        public static ServerManager ServerManager;

        static IExtendedChildToParentIpc CommChannel;

        public static void Main(string[] args)
        {
            // ShutdownOnParentExit ties this process's lifetime to the parent's.
            var instance = new CustomizedChildProcessInstance();
            instance.ShutdownOnParentExit = true;
            instance.ProcessStateChanged += ChildProcess_ProcessStateChanged;


            while(!instance.Shutdown && !instance.IpcChannelAvailable) {
                Thread.Sleep(1000); //We wait until we connect or need to shut down
            }

            if(instance.IpcChannelAvailable) {
                lock(commLock) {
                    try {
                        Task.Factory.StartNew(() => {

                            // The channel is assigned on a background task, so LogMessage calls
                            // made before it runs still see null and print to the console.
                            CommChannel = (IExtendedChildToParentIpc)instance.ChildParentIpc;
                            LogMessage("Info", string.Format("Child Process ID:{0} Connected", instance.CurrentProcess.Id));
                            LogMessage("Info", string.Format("VS Debugger Attached:{0}", System.Diagnostics.Debugger.IsAttached));
                        });
                    } catch(Exception e) {

                    }

                }
            }

            // Keeps the process alive; shutdown normally comes through Environment.Exit in the
            // state-change handler, which ends the process without leaving this loop.
            while(!instance.Shutdown) { //Our main loop. 
                Thread.Sleep(5000);
            }
        }


        private static void ChildProcess_ProcessStateChanged(object sender, ChildProcesses.ProcessStateChangedEventArgs e)
        {
            if(e.Action == ChildProcesses.ProcessStateChangedEnum.ShuttingDown) {
                Environment.Exit(0);
            }
        }

        public static void LogMessage(String level, String message) {
            // The lock only serialises scheduling; the tasks run outside it, so messages can reach
            // the parent in a different order than they were sent.
            lock(commLock) {
                Task.Factory.StartNew(() => {
                    if(CommChannel != null)
                        CommChannel.LogMessage(DisplayName, level, message);
                    else
                        Console.WriteLine("cytelor:{0} Level:{1} Message: {2}", DateTime.Now, level, message);
                });
            }
        }

        public static void UpdateStatus(ConfigStatus status) {
            lock(commLock) {
                Task.Factory.StartNew(() => {
                    // Without a channel the status update is dropped; unlike LogMessage, there is
                    // no console fallback.
                    if(CommChannel != null)
                        CommChannel.UpdateChildStatus(DisplayName, status);
                });
            }
        }
        
        public static void PostDatabaseUpdatedNotification(string version) {
            lock(commLock) {
                Task.Factory.StartNew(() => {
                    if(CommChannel != null)
                        CommChannel.PostDatabaseUpdatedNotification(version);
                });
            }
        }
    }


}

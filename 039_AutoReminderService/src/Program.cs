using HexMaster;
using System.Diagnostics;
using System.Reflection;
using System.ServiceProcess;
using otAULib;

namespace AutoReminderService
{
    static class Program
    {
        private static AULib autoUpdate;

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        static void Main()
        {
            //Run Auto Update Stuff...
            StartupAutoUpdateStuff();

            // Constructing the service creates the event source if it is absent and logs
            // initialization.
            ServiceBase[] servicesToRun = new ServiceBase[] { new
AutoReminderService() };
            Helper.Run(servicesToRun);
        }//Main

        // Start the OTAU class stuff....
        private static void StartupAutoUpdateStuff()
        {
            // FileVersion comes from the file's version resource, not the assembly version
            // attribute.
            Assembly assembly = Assembly.GetExecutingAssembly();
            FileVersionInfo fileVersionInfo =
FileVersionInfo.GetVersionInfo(assembly.Location);
            string version = fileVersionInfo.FileVersion;

            autoUpdate = new AULib("autoreminder", version, "PelriNor AutoReminder Service", null);
        }
    }//Program
}

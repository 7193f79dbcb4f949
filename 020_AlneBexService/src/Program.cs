using System;
using System.ServiceProcess;
using HexMaster;

namespace AlneBex.Service
{
    static class Program
    {
        static AlneBexService exchangeService;

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        static void Main()
        {
            // This is registered before the service exists, so exceptions from any thread are
            // forwarded to the service's logger.
            AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(CurrentDomain_UnhandledException);

            exchangeService = new AlneBexService();

            ServiceBase[] servicesToRun = new ServiceBase[] 
            { 
                exchangeService
            };

            // With a debugger attached, the service runs in the console host instead of under the
            // service control manager.
            if(System.Diagnostics.Debugger.IsAttached)
            {
                //  run it as a console app
                Helper.Run(servicesToRun);
            }
            else
            {
                //  run is as a windows service
                ServiceBase.Run(servicesToRun);
            }
        }

        static void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            exchangeService.UnhandledException(e.ExceptionObject, e.IsTerminating);
        }
    }
}

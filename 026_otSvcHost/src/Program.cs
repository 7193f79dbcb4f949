using HexMaster;
using System.ServiceProcess;

namespace otSvcHost
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        static void Main()
        {
            // The array's services are handed to Helper.Run together, so one host process runs
            // otSvcHostCore.
            Helper.Run(
                new ServiceBase[]
                {
                    new otSvcHostCore()
                }
            );
        }
    }
}

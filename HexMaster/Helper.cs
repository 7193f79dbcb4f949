using System;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;

namespace HexMaster
{
    /// <summary>
    /// Runs Windows services in the foreground of a console, without the service control manager.
    /// </summary>
    public static class Helper
    {
        /// <summary>
        /// Starts each service, waits for a key, Ctrl+C or the end of standard input, then stops
        /// each service in turn.
        /// </summary>
        public static void Run(ServiceBase[] services)
        {
            Call(services, "OnStart", new object[] { new string[0] });
            Console.WriteLine("Services started. Press a key or Ctrl+C to stop.");

            var stop = new ManualResetEvent(false);
            ConsoleCancelEventHandler cancel = (s, e) => { e.Cancel = true; stop.Set(); };
            Console.CancelKeyPress += cancel;
            var reader = new Thread(() =>
            {
                try
                {
                    if (Console.IsInputRedirected) Console.In.Read();
                    else Console.ReadKey(true);
                }
                catch (InvalidOperationException) { Console.In.Read(); }
                stop.Set();
            }) { IsBackground = true };
            reader.Start();
            stop.WaitOne();
            Console.CancelKeyPress -= cancel;

            Call(services, "OnStop", new object[0]);
            Console.WriteLine("Services stopped.");
        }

        private static void Call(ServiceBase[] services, string method, object[] args)
        {
            var m = typeof(ServiceBase).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic);
            foreach (var service in services)
            {
                Console.WriteLine("{0} {1}", method, service.ServiceName);
                m.Invoke(service, args);
            }
        }
    }
}

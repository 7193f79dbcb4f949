// The admin window's part (053 builds only here): the same ManagementServiceClient calls its buttons
// make, against the cytelor plug-in of a running service host.
//   Cytelor.Example.exe [host] list | add <name> <server> <instance> <database> <user> <password> [endpoint]
//                       | remove <name> | start [name] | stop [name] | restart | status <name> | watch <seconds>
//   Cytelor.Example.exe desktop <portal e-mail> <password>: the desktop program's PortalManager jobs.
//   Cytelor.Example.exe desktop <portal e-mail> <password> project | upload <file> | questionnaire <id> <name>...
//                       | esignature <id> <file>: signs in and runs that one job (see Desktop.cs).
//   Cytelor.Example.exe queue <account> <label> <json>: puts an event on the firm's portal queue (the
//   portal's part; the queue stand-in is a folder under the temp folder).
using System;
using System.Linq;
using System.ServiceModel;
using System.Threading;
using cytelor.ManagementContract;
using ServiceRegistryHelper;

namespace Cytelor.Example
{
    internal class Callback : IManagementCallback
    {
        public void Log(string message, string error) { Console.WriteLine("log: " + message + error); }

        public void StatusChanged(string ConfigName, ConfigStatus status) { Console.WriteLine("status: " + ConfigName + " " + status); }
    }

    internal static class Program
    {
        private static int Main(string[] args)
        {
            if (args.Length >= 3 && args[0] == "desktop")
            {
                Desktop.Run(args[1], args[2], args.Skip(3).ToArray());
                return 0;
            }
            if (args.Length == 4 && args[0] == "queue")
            {
                var factory = Microsoft.ServiceBus.Messaging.MessagingFactory.Create(new Uri("sb://portal" + args[1] + ".servicebus/"),
                    Microsoft.ServiceBus.TokenProvider.CreateSharedAccessSignatureTokenProvider("portal"));
                factory.CreateQueueClient("events").SendAsync(new Microsoft.ServiceBus.Messaging.BrokeredMessage(args[3]) { Label = args[2] }).Wait();
                Console.WriteLine("queued " + args[2]);
                return 0;
            }
            var host = args.Length > 0 && !IsCommand(args[0]) ? args[0] : "127.0.0.1";
            var rest = args.SkipWhile(x => !IsCommand(x)).ToArray();
            var binding = new NetTcpBinding(SecurityMode.Transport);
            binding.SendTimeout = binding.ReceiveTimeout = TimeSpan.FromMinutes(2);
            var client = new ManagementServiceClient(new InstanceContext(new Callback()), binding, new EndpointAddress(WCFUris.ManagementServiceURI(host)));
            Console.WriteLine("subscribed: " + client.Subscribe());
            var command = rest.Length > 0 ? rest[0] : "list";
            switch (command)
            {
                case "list":
                    foreach (var c in client.GetSqlConfigurations().Result)
                        Console.WriteLine("{0}: {1}\\{2} {3} ({4}) {5}", c.Display, c.Server, c.Instance, c.Database, c.Status, c.Endpoint);
                    break;
                case "add":
                    client.UpdateOrAddSqlConfig(new SQLConfig { Display = rest[1], Server = rest[2], Instance = rest[3], Database = rest[4], User = rest[5], Password = rest[6], Endpoint = rest.Length > 7 ? rest[7] : null }).Wait();
                    Console.WriteLine("added " + rest[1]);
                    break;
                case "remove":
                    client.DeleteConfig(rest[1]).Wait();
                    Console.WriteLine("removed " + rest[1]);
                    break;
                case "start":
                    if (rest.Length > 1) client.StartSpecificServiceName(rest[1]).Wait(); else client.StartService();
                    break;
                case "stop":
                    if (rest.Length > 1) client.StopSpecificServiceName(rest[1]).Wait(); else client.StopService();
                    break;
                case "restart":
                    client.RestartService();
                    break;
                case "status":
                    Console.WriteLine(rest[1] + ": " + client.GetConfigStatus(rest[1]));
                    break;
            }
            // Status and log lines keep coming while the client waits.
            var seconds = command == "watch" ? int.Parse(rest[1]) : 3;
            Thread.Sleep(TimeSpan.FromSeconds(seconds));
            client.Unsubscribe();
            client.Abort();
            return 0;
        }

        private static bool IsCommand(string word)
        {
            return new[] { "list", "add", "remove", "start", "stop", "restart", "status", "watch" }.Contains(word);
        }
    }
}

// The desktop program's part for 024 AlneBexClient: connects to the AlneBex service's transport hub through
// HybridInitializer.CreateTransportForVELVINIX (for the company the database names, as 020 does; the hub is where
// the authentication server of App.config says), sends the one request named on the command line to the service
// and prints each answer, until none comes for a few seconds.
//   AlneBexClient.Example.exe ping | <request> [numbers] [on|off]
// A request is a message class of 003 (its name, "Message" may be left off, e.g. TestIXTEVEXConnection,
// GetAllContactFolders 4, ToggleContactSync 4 off, GenerateReportNow 1); the numbers fill its int properties in
// order (an id list takes them all), on/off its switch.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using AlneBex.Client.Initialization;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.ToService;
using LinqLayer;
using Newtonsoft.Json;

namespace AlneBexClient.Example
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            var request = args.Length == 0 || args[0] == "ping" ? new TransportMessage { MessageLabel = "PING" } : Request(args);
            if (request == null)
            {
                Console.WriteLine("usage: AlneBexClient.Example.exe ping | TestIXTEVEXConnection | <request> [numbers] [on|off]; requests: " + string.Join(" ",
                    typeof(TransportMessage).Assembly.GetTypes().Where(t => t.Namespace.EndsWith("ToService") && t != typeof(TransportAck) && t.IsDefined(typeof(MessageLabelAttribute), false)).Select(t => t.Name)));
                return 1;
            }

            var cid = ScalarConnection.DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0").ToString();
            var company = MyCompany.get_Cache(-1).MyCompany1.CompanyName;
            var answers = new BlockingCollection<TransportMessage>();
            var client = HybridInitializer.CreateTransportForVELVINIX(TransportClientType.VELVINIX, company, cid, "AlneBexClient.Example", "1.0");
            client.OnMessageReceived += (s, e) => { if (e.Message.MessageLabel != TransportMessageLabels.ToClient.ConnectedClients) answers.Add(e.Message); };
            for (var deadline = DateTime.Now.AddSeconds(30); !client.Connected; Thread.Sleep(100))
            {
                if (DateTime.Now > deadline)
                {
                    Console.WriteLine($"{company} ({cid}): the transport hub does not answer");
                    return 2;
                }
            }
            Console.WriteLine($"{company} ({cid}): connected as {client.ClientIdentifier}");

            request.To = TransportClientType.IXTEVEXBackend;
            request.RespondBackTo = client.ClientIdentifier;
            client.EnqueueMessage(request);
            Console.WriteLine("sent " + request.MessageLabel);
            var wait = TimeSpan.FromSeconds(10);
            if (!answers.TryTake(out var answer, wait))
                Console.WriteLine($"no answer in {wait.TotalSeconds} s");
            for (; answer != null; answer = answers.TryTake(out answer, TimeSpan.FromSeconds(3)) ? answer : null)
            {
                var body = answer.GetType().GetProperty("Message")?.GetValue(answer);
                Console.WriteLine(answer.MessageLabel + (body == null ? "" : " " + JsonConvert.SerializeObject(body)));
            }
            client.Dispose();
            return 0;
        }

        private static TransportMessage Request(string[] args)
        {
            var type = typeof(TransportMessage).Assembly.GetTypes()
                .FirstOrDefault(t => (t.Name == args[0] || t.Name == args[0] + "Message") && t.IsDefined(typeof(MessageLabelAttribute), false));
            if (type == null) return null;
            var body = Activator.CreateInstance(type);
            var numbers = new Queue<int>(args.Skip(1).Where(a => a.All(char.IsDigit)).Select(int.Parse));
            var switches = new Queue<bool>(args.Skip(1).Where(a => a == "on" || a == "off").Select(a => a == "on"));
            foreach (var property in type.GetProperties())
            {
                if (property.PropertyType == typeof(int) && numbers.Count > 0) property.SetValue(body, numbers.Dequeue());
                else if (property.PropertyType == typeof(bool) && switches.Count > 0) property.SetValue(body, switches.Dequeue());
                else if (property.PropertyType == typeof(List<int>)) property.SetValue(body, numbers.ToList());
            }
            var message = (TransportMessage)Activator.CreateInstance(typeof(TransportMessage<>).MakeGenericType(type));
            message.GetType().GetProperty("Message").SetValue(message, body);
            return message;
        }
    }
}

// Example: the desktop program's part for 011 CrexendoAPI. It signs in with the account given on the
// command line, prints every event (and marks call, voicemail and recording events handled, as the
// program does when it shows them), then reads the user's requests from standard input:
//   extensions | call EXT NUMBER | subscribe-voicemail EXT... | subscribe-recordings EXT...
//   unsubscribe-voicemail EXT... | unsubscribe-recordings EXT... | quit (or end of input)
// Set CrexendoRelayUrl to point it at a relay (such as the stand-in in stubs/CrexendoRelay).
using System;
using System.Linq;
using System.Net;
using System.Threading;
using CrexendoAPI;
using Client = CrexendoAPI.CrexendoAPI;

namespace Crexendo.Example
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 4)
            {
                Console.WriteLine("usage: Crexendo.Example.exe ACCOUNT COMPANY EMAIL CREXENDO-TOKEN < requests");
                return 1;
            }
            // .NET Framework leaves connections to this machine unlimited, Mono allows two; the socket.io
            // client keeps each poll's connection open while it starts the next, so lift the limit.
            ServicePointManager.DefaultConnectionLimit = 16;
            var signedIn = new ManualResetEventSlim();
            var api = new Client(int.Parse(args[0]), args[1], args[2], args[3]);
            api.OnConnecting += (s, e) => Console.WriteLine("connecting");
            api.OnConnected += (s, e) => Console.WriteLine("connected");
            api.OnDisconnected += (s, e) => Console.WriteLine("disconnected");
            api.OnAuthenticationFailed += (s, e) => Console.WriteLine("sign-in refused, trying again");
            api.OnAuthenticated += (s, e) => { Console.WriteLine("signed in"); signedIn.Set(); };
            foreach (var call in typeof(Client).GetEvents().Where(e => e.EventHandlerType == typeof(EventHandler<CallEventArgs>)))
                call.AddEventHandler(api, new EventHandler<CallEventArgs>((s, e) =>
                {
                    Console.WriteLine($"{call.Name}: {e.RemoteDisplay} {e.RemoteExt} on {e.LocalExt}, call {e.CrexendoCallID} at {e.CallDate:u}");
                    e.Handled = true;
                }));
            api.OnVoicemail += (s, e) => { Console.WriteLine($"voicemail {e.ID} from {e.From} to {e.To}: {e.Subject} / {e.Transcription} ({e.FileName})"); e.Handled = true; };
            api.OnCallRecording += (s, e) => { Console.WriteLine($"call recording {e.ID} from {e.From} to {e.To}: {e.Subject} ({e.FileName})"); e.Handled = true; };
            api.OnExtensionInfoRequestSuccess += (s, e) =>
                e.Extensions.ForEach(x => Console.WriteLine($"extension {x.extension} {x.display_name}: {string.Join(",", x.permissions)}, may call: {CrexendoPermissions.HasPermission(CrexendoPermissions.CALLS, x.permissions)}"));
            api.OnExtensionInfoRequestFailed += (s, e) => Console.WriteLine("extensions refused: " + e.Error);
            api.OnCallRequestSuccess += (s, e) => Console.WriteLine($"calling {e.ToNumber} from {e.FromExtension} ({e.StatusCode})");
            api.OnCallRequestFailed += (s, e) => Console.WriteLine($"call {e.ToNumber} from {e.FromExtension} refused: {e.Error}");
            api.OnSubscribeVoicemailRequestSuccess += (s, e) => Console.WriteLine("voicemail subscribed: " + e.Extension);
            api.OnSubscribeVoicemailRequestFailed += (s, e) => Console.WriteLine("voicemail subscription refused: " + e.Extension + ": " + e.Error);
            api.OnSubscribeCallRecordingRequestSuccess += (s, e) => Console.WriteLine("recordings subscribed: " + string.Join(",", e.Extensions));
            api.OnSubscribeCallRecordingRequestFailed += (s, e) => Console.WriteLine("recordings subscription refused: " + string.Join(",", e.Extensions) + ": " + e.Error);
            api.OnUnsubscribeVoicemailRequestSuccess += (s, e) => Console.WriteLine("voicemail unsubscribed: " + e.Extension);
            api.OnUnsubscribeVoicemailRequestFailed += (s, e) => Console.WriteLine("voicemail unsubscription refused: " + e.Extension + ": " + e.Error);
            api.OnUnsubscribeCallRecordingRequestSuccess += (s, e) => Console.WriteLine("recordings unsubscribed: " + e.Extension);
            api.OnUnsubscribeCallRecordingRequestFailed += (s, e) => Console.WriteLine("recordings unsubscription refused: " + e.Extension + ": " + e.Error);

            api.Enabled = true;
            signedIn.Wait();
            for (var line = Console.ReadLine(); line != null && line != "quit"; line = Console.ReadLine())
            {
                var words = line.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                var extensions = words.Skip(1).ToArray();
                try
                {
                    switch (words.FirstOrDefault())
                    {
                        case "extensions": api.RequestExtensionInfo(); break;
                        case "call": api.MakeCall(words[1], words[2]); break;
                        case "subscribe-voicemail": api.SubscribeVoicemail(extensions); break;
                        case "subscribe-recordings": api.SubscribeCallRecording(extensions); break;
                        case "unsubscribe-voicemail": api.UnsubscribeVoicemail(extensions); break;
                        case "unsubscribe-recordings": api.UnsubscribeCallRecording(extensions); break;
                        case null: break;
                        default: Console.WriteLine("unknown request: " + line); break;
                    }
                }
                catch (InvalidOperationException e) { Console.WriteLine(e.Message); }
            }
            api.Enabled = false;
            Console.WriteLine($"disabled: connected {api.IsConnected}, signed in {api.IsAuthenticated}");
            api.Dispose();
            Console.WriteLine($"disposed: token kept {api.HasToken}, Crexendo token kept {api.HasCrexendoToken}");
            return 0;
        }
    }
}

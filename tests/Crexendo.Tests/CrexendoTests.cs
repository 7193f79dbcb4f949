using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Threading;
using System.Threading.Tasks;
using CrexendoAPI;
using CrexendoRelay;
using Newtonsoft.Json.Linq;
using Xunit;
using Client = CrexendoAPI.CrexendoAPI;

namespace Crexendo.Tests
{
    /// <summary>Each test signs the client in to its own relay stand-in, as the desktop program does.</summary>
    public class CrexendoTests : IDisposable
    {
        private const string Account = "{accountNum:1001,companyName:'Acme Tax',email:'desk@acme.test',crexToken:'CREX-1001',extensions:[" +
            "{extension:'101',display_name:'Front desk',permissions:['calls','voicemails','recordings']},{extension:'102',display_name:'Back office',permissions:['voicemails']}]}";
        private readonly Relay relay = new Relay();
        private readonly Client api = new Client(1001, "Acme Tax", "desk@acme.test", "CREX-1001");

        public CrexendoTests()
        {
            // As .NET Framework does for this machine (Mono allows two connections; the client holds one per nested poll).
            ServicePointManager.DefaultConnectionLimit = 16;
            Environment.SetEnvironmentVariable("CrexendoRelayUrl", relay.Url);
        }

        public void Dispose()
        {
            api.Enabled = false;
            api.Dispose();
            relay.Dispose();
        }

        private static Task<T> Next<T>(Action<EventHandler<T>> add)
        {
            var raised = new TaskCompletionSource<T>();
            add((s, e) => raised.TrySetResult(e));
            return raised.Task;
        }

        private static T Result<T>(Task<T> raised)
        {
            Assert.True(raised.Wait(10000), "the event was not raised");
            return raised.Result;
        }

        private static void WaitFor(Func<bool> condition)
        {
            for (var i = 0; i < 100 && !condition(); i++) Thread.Sleep(50);
            Assert.True(condition());
        }

        private void SignIn()
        {
            relay.AddAccount(Account);
            var signedIn = Next<AuthenticatedEventArgs>(h => api.OnAuthenticated += h);
            api.Enabled = true;
            Result(signedIn);
        }

        [Fact]
        public void J1_SignsInAgainAfterARefusedSignIn()
        {
            var refused = Next<EventArgs>(h => api.OnAuthenticationFailed += h);
            var signedIn = Next<AuthenticatedEventArgs>(h => api.OnAuthenticated += h);
            api.Enabled = true;
            Result(refused);
            Assert.False(api.HasToken);
            relay.AddAccount(Account);
            Assert.False(string.IsNullOrEmpty(Result(signedIn).Token));
            Assert.True(api.HasToken && api.IsAuthenticated && api.IsConnected);
        }

        [Fact]
        public void J2_EachCallSignalRaisesItsEventAndAHandledOneIsReceipted()
        {
            var signals = new Dictionary<string, string>
            {
                ["incoming"] = "OnIncomingCall", ["outgoing"] = "OnOutgoingCall", ["connected"] = "OnConnectedCall", ["hangup"] = "OnHangUpCall",
                ["onhold"] = "OnHoldCall", ["offhold"] = "OnUnholdCall", ["alwaysforward.on"] = "OnAlwaysForwardOn", ["alwaysforward.off"] = "OnAlwaysForwardOff",
                ["transfer.call"] = "OnTransferCall", ["attended.transfer"] = "OnAttendedTransfer", ["blind.transfer"] = "OnBlindTransfer",
                ["reject.incoming"] = "OnRejectIncoming", ["answer.incoming"] = "OnAnswerNewIncoming", ["transfer.finished"] = "OnTransferFinished",
                ["transfer.failed"] = "OnTransferFailed", ["forward.incoming"] = "OnForwardIncoming", ["missed.call"] = "OnMissedCall",
                ["mute.call"] = "OnMuteCall", ["unmute.call"] = "OnUnmuteCall",
            };
            var raised = new BlockingCollection<Tuple<string, CallEventArgs>>();
            foreach (var name in signals.Values)
                typeof(Client).GetEvent(name).AddEventHandler(api, new EventHandler<CallEventArgs>((s, e) =>
                {
                    e.Handled = name != "OnMissedCall";
                    raised.Add(Tuple.Create(name, e));
                }));
            SignIn();

            var ids = new Dictionary<string, string>();
            foreach (var signal in signals)
            {
                var message = JObject.Parse("{rd:'Jane Roe',rn:'5551234',loc:'101',call_id:'c-" + signal.Key + "'}");
                ids[signal.Value] = relay.Notify(1001, "crexendo." + signal.Key, message, 1500000000000);
                Assert.True(raised.TryTake(out var call, 10000), signal.Key);
                Assert.Equal(signal.Value, call.Item1);
                Assert.Equal(new[] { "Jane Roe", "5551234", "101", "c-" + signal.Key }, new[] { call.Item2.RemoteDisplay, call.Item2.RemoteExt, call.Item2.LocalExt, call.Item2.CrexendoCallID });
                Assert.Equal(new DateTime(2017, 7, 14, 2, 40, 0, DateTimeKind.Utc), call.Item2.CallDate.ToUniversalTime());
            }
            WaitFor(() => relay.Receipts.Count == signals.Count - 1);
            Assert.Equal(ids.Where(i => i.Key != "OnMissedCall").Select(i => i.Value).OrderBy(i => i), relay.Receipts.OrderBy(i => i));
        }

        [Fact]
        public void J3_VoicemailAndCallRecordingNotifications()
        {
            SignIn();
            var subscribed = Next<SubscribeVoicemailRequestSuccessEventArgs>(h => api.OnSubscribeVoicemailRequestSuccess += h);
            var recordings = Next<SubscribeCallRecordingRequestSuccessEventArgs>(h => api.OnSubscribeCallRecordingRequestSuccess += h);
            api.SubscribeVoicemail(new[] { "101" });
            api.SubscribeCallRecording(new[] { "101" });
            Result(subscribed);
            Result(recordings);

            api.OnVoicemail += (s, e) => e.Handled = true;
            var voicemail = Next<VoicemailEventArgs>(h => api.OnVoicemail += h);
            var recording = Next<CallRecordingEventArgs>(h => api.OnCallRecording += h);
            var voicemailId = relay.Notify(1001, "crexendo.voicemail",
                JObject.Parse("{id:'vm-7',subject:'Call back',from:'5551234',to:'101',transcription:'Please call me',fileName:'vm-7.wav'}"), 86400000);
            var vm = Result(voicemail);
            Assert.Equal(new[] { "vm-7", "Call back", "5551234", "101", "Please call me", "vm-7.wav" }, new[] { vm.ID, vm.Subject, vm.From, vm.To, vm.Transcription, vm.FileName });
            Assert.Equal(new DateTime(1970, 1, 2, 0, 0, 0, DateTimeKind.Utc), vm.Date.ToUniversalTime());
            relay.Notify(1001, "crexendo.callrecording", JObject.Parse("{id:'rec-3',subject:'Recorded call',from:'5551234',to:'101',transcription:'',fileName:'rec-3.wav'}"));
            var rec = Result(recording);
            Assert.Equal(new[] { "rec-3", "Recorded call", "rec-3.wav" }, new[] { rec.ID, rec.Subject, rec.FileName });

            // Only the voicemail was handled, so only it is receipted.
            WaitFor(() => relay.Receipts.Contains(voicemailId));
            Thread.Sleep(200);
            Assert.Equal(new[] { voicemailId }, relay.Receipts);
        }

        [Fact]
        public void J4_ExtensionInfoAndItsRefusal()
        {
            SignIn();
            var info = Next<ExtensionInfoRequestSuccessEventArgs>(h => api.OnExtensionInfoRequestSuccess += h);
            api.RequestExtensionInfo();
            var extensions = Result(info);
            Assert.Equal(200, extensions.StatusCode);
            Assert.Equal(new[] { "101 Front desk", "102 Back office" }, extensions.Extensions.Select(e => e.extension + " " + e.display_name));
            Assert.True(CrexendoPermissions.HasPermission(CrexendoPermissions.CALLS, extensions.Extensions[0].permissions));
            Assert.False(CrexendoPermissions.HasPermission(CrexendoPermissions.CALLS, extensions.Extensions[1].permissions));

            relay.AddAccount("{accountNum:1001,crexToken:'CREX-2002'}");
            var refused = Next<ExtensionInfoRequestFailedEventArgs>(h => api.OnExtensionInfoRequestFailed += h);
            api.RequestExtensionInfo();
            var failure = Result(refused);
            Assert.True(failure.HasError);
            Assert.Equal("Invalid Crexendo token", failure.Error);
            Assert.Equal("CREX-1001", failure.Token);
        }

        [Fact]
        public void J5_ClickToCallAndItsRefusal()
        {
            SignIn();
            var calling = Next<CallRequestSuccessEventArgs>(h => api.OnCallRequestSuccess += h);
            var refused = Next<CallRequestFailedEventArgs>(h => api.OnCallRequestFailed += h);
            api.MakeCall("101", "5551234");
            var call = Result(calling);
            Assert.Equal(new[] { "101", "5551234" }, new[] { call.FromExtension, call.ToNumber });
            api.MakeCall("102", "5559876");
            var failure = Result(refused);
            Assert.Equal(new[] { "102", "5559876", "Extension 102 may not use calls" }, new[] { failure.FromExtension, failure.ToNumber, failure.Error });
        }

        [Fact]
        public void J6_SubscribesAndUnsubscribesVoicemailAndRecordings()
        {
            SignIn();
            var voicemail = Next<SubscribeVoicemailRequestSuccessEventArgs>(h => api.OnSubscribeVoicemailRequestSuccess += h);
            var recordings = Next<SubscribeCallRecordingRequestSuccessEventArgs>(h => api.OnSubscribeCallRecordingRequestSuccess += h);
            var recordingsRefused = Next<SubscribeCallRecordingRequestFailedEventArgs>(h => api.OnSubscribeCallRecordingRequestFailed += h);
            api.SubscribeVoicemail(new[] { "101" });
            api.SubscribeCallRecording(new[] { "101", "102" });
            Assert.Equal("101", Result(voicemail).Extension);
            Assert.Equal(new[] { "101" }, Result(recordings).Extensions);
            Assert.Equal(new[] { "102" }, Result(recordingsRefused).Extensions);

            var unsubscribed = Next<UnsubscribeVoicemailRequestSuccessEventArgs>(h => api.OnUnsubscribeVoicemailRequestSuccess += h);
            var recordingsUnsubscribed = Next<UnsubscribeCallRecordingRequestSuccessEventArgs>(h => api.OnUnsubscribeCallRecordingRequestSuccess += h);
            api.UnsubscribeVoicemail(new[] { "101" });
            api.UnsubscribeCallRecording(new[] { "101" });
            Assert.Equal("101", Result(unsubscribed).Extension);
            Assert.Equal("101", Result(recordingsUnsubscribed).Extension);
            var message = JObject.Parse("{id:'vm-1',subject:'',from:'5551234',to:'101',transcription:'',fileName:''}");
            Assert.Null(relay.Notify(1001, "crexendo.voicemail", message));

            var notSubscribed = Next<UnsubscribeVoicemailRequestFailedEventArgs>(h => api.OnUnsubscribeVoicemailRequestFailed += h);
            api.UnsubscribeVoicemail(new[] { "101" });
            Assert.Equal("Extension 101 is not subscribed", Result(notSubscribed).Error);
        }

        [Fact]
        public void J7_DisableAndDispose()
        {
            SignIn();
            var disconnected = Next<EventArgs>(h => api.OnDisconnected += h);
            api.Enabled = false;
            Result(disconnected);
            Assert.False(api.IsConnected || api.IsAuthenticated);
            Assert.Throws<InvalidOperationException>(() => api.RequestExtensionInfo());
            WaitFor(() => relay.Notify(1001, "crexendo.incoming", JObject.Parse("{rd:'',rn:'',loc:'101',call_id:'c-1'}")) == null);

            api.Dispose();
            Assert.False(api.HasToken || api.HasCrexendoToken);
        }

        [Fact]
        public void J8_DisposeWhileConnectedClosesTheConnection()
        {
            SignIn();
            var disconnected = Next<EventArgs>(h => api.OnDisconnected += h);
            api.Dispose();
            Result(disconnected);
            WaitFor(() => relay.Notify(1001, "crexendo.incoming", JObject.Parse("{rd:'',rn:'',loc:'101',call_id:'c-1'}")) == null);
        }
    }
}

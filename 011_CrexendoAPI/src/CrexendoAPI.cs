using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using Quobject.EngineIoClientDotNet.ComponentEmitter;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Quobject.SocketIoClientDotNet.Client;

namespace CrexendoAPI
{
    /// <summary>
    /// The main Crexendo API class.
    /// </summary>
    public class CrexendoAPI : IDisposable
    {
        /// <summary>
        /// Sent with the company name and email to get the login token when none was passed in.
        /// </summary>
        private int accountNum = 0;

        /// <summary>
        /// Your company name.
        /// </summary>
        private string companyName = string.Empty;
        /// <summary>
        /// Your email.
        /// </summary>
        private string email = string.Empty;
        /// <summary>
        /// The token that identifies the user that communicates with Crexendo.
        /// </summary>
        private string token = string.Empty;
        /// <summary>
        /// The token that identifies the user that communicates with the Crexendo API.
        /// </summary>
        private string crexToken = string.Empty;
        /// <summary>
        /// Determines whether or not the object is authenticated with the API.
        /// </summary>
        private bool authenticated = false;
        /// <summary>
        /// The task that performs all the communication.
        /// </summary>
        private Task crexendoTask;
        /// <summary>
        /// The websocket that connects to Crexendo.
        /// </summary>
        private Socket socket;
        /// <summary>
        /// Changing this through Enabled starts or stops the connection, so do not assign the field
        /// directly.
        /// </summary>
        private bool enabled = false;
        /// <summary>
        /// Set and cleared only by the socket connect and disconnect callbacks.
        /// </summary>
        private bool connected = false;
        /// <summary>
        /// True only while _Init runs its token loop, and reset once the socket has been created.
        /// </summary>
        private bool connecting = false;

        /// <summary>
        /// Triggered when the client starts to connect to Crexendo.
        /// </summary>
        public event EventHandler<EventArgs> OnConnecting;
        /// <summary>
        /// Triggered when the client has connected to Crexendo.
        /// </summary>
        public event EventHandler<EventArgs> OnConnected;
        /// <summary>
        /// Triggered when the client has disconnected from Crexendo.
        /// </summary>
        public event EventHandler<EventArgs> OnDisconnected;
        /// <summary>
        /// Triggered when the client fails to authenticate with Crexendo.
        /// </summary>
        public event EventHandler<EventArgs> OnAuthenticationFailed;
        /// <summary>
        /// Triggered when the client has authenticated with Crexendo.
        /// </summary>
        public event EventHandler<AuthenticatedEventArgs> OnAuthenticated;
        /// <summary>
        /// Triggered when there is an incoming call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnIncomingCall;
        /// <summary>
        /// Triggered when a call has started.
        /// </summary>
        public event EventHandler<CallEventArgs> OnOutgoingCall;
        /// <summary>
        /// Triggered when a call has connected.
        /// </summary>
        public event EventHandler<CallEventArgs> OnConnectedCall;
        /// <summary>
        /// Triggered when a call has disconnected.
        /// </summary>
        public event EventHandler<CallEventArgs> OnHangUpCall;
        /// <summary>
        /// Triggered when a call is placed on hold.
        /// </summary>
        public event EventHandler<CallEventArgs> OnHoldCall;
        /// <summary>
        /// Triggered when a call is taken off hold.
        /// </summary>
        public event EventHandler<CallEventArgs> OnUnholdCall;
        /// <summary>
        /// Triggered when the extension has their forwarding turned on.
        /// </summary>
        public event EventHandler<CallEventArgs> OnAlwaysForwardOn;
        /// <summary>
        /// Triggered when the extension has their forwarding turned off.
        /// </summary>
        public event EventHandler<CallEventArgs> OnAlwaysForwardOff;
        /// <summary>
        /// Triggered when the extension is going to transfer a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnTransferCall;
        /// <summary>
        /// Triggered when the extension is going to attended transfer a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnAttendedTransfer;
        /// <summary>
        /// Triggered when the extension is going to blind transfer a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnBlindTransfer;
        /// <summary>
        /// Triggered when the extension rejects an incoming call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnRejectIncoming;
        /// <summary>
        /// Triggered when the extension answers a new incoming call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnAnswerNewIncoming;
        /// <summary>
        /// Triggered when the extension has finished transferring a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnTransferFinished;
        /// <summary>
        /// Triggered when the extension failed to transfer a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnTransferFailed;
        /// <summary>
        /// Triggered when the extension has a forwarded call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnForwardIncoming;
        /// <summary>
        /// Triggered when the extension has missed a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnMissedCall;
        /// <summary>
        /// Triggered when the extension has muted a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnMuteCall;
        /// <summary>
        /// Triggered when the extension has unmuted a call.
        /// </summary>
        public event EventHandler<CallEventArgs> OnUnmuteCall;
        /// <summary>
        /// Triggered when we receive the response to requesting extension info.
        /// </summary>
        public event EventHandler<ExtensionInfoRequestSuccessEventArgs> OnExtensionInfoRequestSuccess;
        /// <summary>
        /// Triggered when our extension info request fails.
        /// </summary>
        public event EventHandler<ExtensionInfoRequestFailedEventArgs> OnExtensionInfoRequestFailed;
        /// <summary>
        /// Triggered when we receive the response to requesting a call.
        /// </summary>
        public event EventHandler<CallRequestSuccessEventArgs> OnCallRequestSuccess;
        /// <summary>
        /// Triggered when our call request fails.
        /// </summary>
        public event EventHandler<CallRequestFailedEventArgs> OnCallRequestFailed;
        /// <summary>
        /// Triggered when we receive our subscription to voicemails.
        /// </summary>
        public event EventHandler<SubscribeVoicemailRequestSuccessEventArgs> OnSubscribeVoicemailRequestSuccess;
        /// <summary>
        /// Triggered when our subscription to voicemails fails.
        /// </summary>
        public event EventHandler<SubscribeVoicemailRequestFailedEventArgs> OnSubscribeVoicemailRequestFailed;
        /// <summary>
        /// Triggered when we receive our voicemail subscription revoke.
        /// </summary>
        public event EventHandler<UnsubscribeVoicemailRequestSuccessEventArgs> OnUnsubscribeVoicemailRequestSuccess;
        /// <summary>
        /// Triggered when our voicemail subscription site request fails.
        /// </summary>
        public event EventHandler<UnsubscribeVoicemailRequestFailedEventArgs> OnUnsubscribeVoicemailRequestFailed;
        /// <summary>
        /// Triggered when our subscription to call recordings is accepted.
        /// </summary>
        public event EventHandler<SubscribeCallRecordingRequestSuccessEventArgs> OnSubscribeCallRecordingRequestSuccess;
        /// <summary>
        /// Triggered when our subscription to call recordings failed.
        /// </summary>
        public event EventHandler<SubscribeCallRecordingRequestFailedEventArgs> OnSubscribeCallRecordingRequestFailed;
        /// <summary>
        /// Triggered when our subscription to call recordings was revoked.
        /// </summary>
        public event EventHandler<UnsubscribeCallRecordingRequestSuccessEventArgs> OnUnsubscribeCallRecordingRequestSuccess;
        /// <summary>
        /// Triggered when a subscription to call recordings revoke failed.
        /// </summary>
        public event EventHandler<UnsubscribeCallRecordingRequestFailedEventArgs> OnUnsubscribeCallRecordingRequestFailed;
        /// <summary>
        /// Triggered when we receive a voicemail message.
        /// </summary>
        public event EventHandler<VoicemailEventArgs> OnVoicemail;
        /// <summary>
        /// Triggered when we receive an email call recording message. 
        /// </summary>
        public event EventHandler<CallRecordingEventArgs> OnCallRecording;

        /// <summary>
        /// Determines if we have a Crexendo token.
        /// </summary>
        public bool HasCrexendoToken { get => !string.IsNullOrEmpty(crexToken); }
        /// <summary>
        /// Determines if we have a Crexendo account token.
        /// </summary>
        public bool HasToken { get => !string.IsNullOrEmpty(token); }
        /// <summary>
        /// Returns if we have established a connection to Crexendo.
        /// </summary>
        public bool IsAuthenticated { get => authenticated; }
        /// <summary>
        /// Enables/Disables retrieving events from the service. By default this is false.
        /// </summary>
        public bool Enabled
        {
            // Reading this gives no guarantee of connection state; use IsConnected or
            // IsAuthenticated for that.
            get => enabled;
            set
            {
                // Same-value assignments are ignored, so setting true twice does not start a
                // second init task.
                if (enabled != value)
                {
                    enabled = value;
                    _EnabledStateChanged();
                }
            }
        }
        /// <summary>
        /// Determines if we are connected ot the Crexendo server.
        /// </summary>
        public bool IsConnected => socket != null && connected;
        /// <summary>
        /// Returns if we're connecting to Crexendo or not.
        /// </summary>
        public bool IsConnecting => connecting && !IsConnected;
        /// <summary>
        /// Returns the Crexendo account number.
        /// </summary>
        public int AccountNum { get => accountNum; }

        /// <summary>
        /// Creates a new Crexendo API.
        /// </summary>
        /// <param name="accountNum">Your Account Number on Crexendo.</param>
        /// <param name="companyName">Your Company Name registered with Crexendo.</param>
        /// <param name="email">Your email registered with Crexendo.</param>
        /// <param name="crexToken">The Crexendo token to perform extension API calls.</param>
        /// <param name="token">The account login token to perform operations.</param>
        public CrexendoAPI(int accountNum, string companyName, string email, string crexToken, string token = "")
        {
            // An empty token means _Init fetches one from the relay auth endpoint before it
            // connects.
            this.accountNum = accountNum;
            this.companyName = companyName;
            this.email = email;
            this.crexToken = crexToken;
            this.token = token;
        }

        /// <summary>
        /// Starts communication with Crexendo.
        /// </summary>
        private void Start()
        {
            // The continuation nulls the field so a later Enable can start a new task; while one
            // is active, Start does nothing.
            if (crexendoTask == null)
            {
                // _Init runs synchronously on this task, so the continuation runs only after
                // the retry loop ends.
                crexendoTask = new Task(_Init);
                crexendoTask.ContinueWith((t) => { crexendoTask.Dispose(); crexendoTask = null; });
                crexendoTask.Start();
            }
        }

        /// <summary>
        /// Authentication is sent on every socket connect, so a reconnect authenticates again with
        /// the same token.
        /// </summary>
        private void Connected()
        {
            connected = true;
            if (OnConnected != null) OnConnected(this, EventArgs.Empty);
            socket.Emit("AUTHENTICATE", token);
        }
        /// <summary>
        /// The authenticated flag is left unchanged here; only disabling clears it.
        /// </summary>
        private void Disconnected()
        {
            connected = false;
            if (OnDisconnected != null) OnDisconnected(this, EventArgs.Empty);
        }
        private void Authenticated()
        {
            authenticated = true;
            if (OnAuthenticated != null) OnAuthenticated(this, new AuthenticatedEventArgs(token));
        }

        /// <summary>
        /// Voicemail and recording signals go to their own handler because their payload has no
        /// currentServerDate and uses other fields.
        /// </summary>
        private void RaiseCallEvent(JObject data)
        {
            if (data["signal"].ToObject<string>() == SignalType.Voicemail || data["signal"].ToObject<string>() == SignalType.CallRecording)
            {
                RaiseVoiceMailEvent(data);
                return;
            }

            // The message, date and currentServerDate keys are required; a missing one throws
            // here, inside the socket callback.
            CallEventArgs args = new CallEventArgs(data["message"], data["date"].ToObject<long>(), data["currentServerDate"].ToObject<long>());
            // Unknown signals, SipUpdate included, build the args but raise nothing, so no receipt
            // is sent.
            switch (data["signal"].ToObject<string>())
            {
                case SignalType.Incoming: if (OnIncomingCall != null) OnIncomingCall(this, args); break;
                case SignalType.Outgoing: if (OnOutgoingCall != null) OnOutgoingCall(this, args); break;
                case SignalType.Connected: if (OnConnectedCall != null) OnConnectedCall(this, args); break;
                case SignalType.HangUp: if (OnHangUpCall != null) OnHangUpCall(this, args); break;
                case SignalType.OnHold: if (OnHoldCall != null) OnHoldCall(this, args); break;
                case SignalType.OffHold: if (OnUnholdCall != null) OnUnholdCall(this, args); break;
                case SignalType.MissedCall: if (OnMissedCall != null) OnMissedCall(this, args); break;
                case SignalType.Mute: if (OnMuteCall != null) OnMuteCall(this, args); break;
                case SignalType.Unmute: if (OnUnmuteCall != null) OnUnmuteCall(this, args); break;
                case SignalType.AlwaysForwardOn: if (OnAlwaysForwardOn != null) OnAlwaysForwardOn(this, args); break;
                case SignalType.AlwaysForwardOff: if (OnAlwaysForwardOff != null) OnAlwaysForwardOff(this, args); break;
                case SignalType.AnswerNewIncoming: if (OnAnswerNewIncoming != null) OnAnswerNewIncoming(this, args); break;
                case SignalType.TransferCall: if (OnTransferCall != null) OnTransferCall(this, args); break;
                case SignalType.AttendedTransfer: if (OnAttendedTransfer != null) OnAttendedTransfer(this, args); break;
                case SignalType.BlindTransfer: if (OnBlindTransfer != null) OnBlindTransfer(this, args); break;
                case SignalType.RejectIncoming: if (OnRejectIncoming != null) OnRejectIncoming(this, args); break;
                case SignalType.TransferFinished: if (OnTransferFinished != null) OnTransferFinished(this, args); break;
                case SignalType.TransferFailed: if (OnTransferFailed != null) OnTransferFailed(this, args); break;
                case SignalType.ForwardIncoming:
                    if (OnForwardIncoming != null)
                    {
                        OnForwardIncoming(this, args);
                    }
                    break;
            }

            // A receipt is sent only when a handler set Handled; otherwise the relay gets no
            // acknowledgement for this id.
            if (args.Handled)
            {
                socket.Emit("RECEIPT", data["id"].ToObject<string>());
            }
        }

        /// <summary>
        /// Only called for voicemail and call recording signals; a receipt is emitted only if the
        /// handler set Handled.
        /// </summary>
        private void RaiseVoiceMailEvent(JObject data)
        {
            bool handled = false;

            switch (data["signal"].ToObject<string>())
            {
                case SignalType.Voicemail:
                    VoicemailEventArgs vev = new VoicemailEventArgs(data["message"], data["date"].ToObject<long>());
                    if (OnVoicemail != null) OnVoicemail(this, vev);
                    handled = vev.Handled;
                    break;
                case SignalType.CallRecording:
                    CallRecordingEventArgs crev = new CallRecordingEventArgs(data["message"], data["date"].ToObject<long>());
                    if (OnCallRecording != null) OnCallRecording(this, crev);
                    handled = crev.Handled;
                    break;
            }

            if (handled) socket.Emit("RECEIPT", data["id"].ToObject<string>());
        }

        /// <summary>
        /// Request responses are dispatched here, and any other signal is treated as a call event.
        /// </summary>
        private void Notification(JObject data)
        {
            switch (data["signal"].ToObject<string>())
            {
                case SignalType.CallRequestSuccess:
                    if (OnCallRequestSuccess != null) OnCallRequestSuccess(this, new CallRequestSuccessEventArgs(data));
                    break;
                case SignalType.CallRequestFailed:
                    if (OnCallRequestFailed != null) OnCallRequestFailed(this, new CallRequestFailedEventArgs(data));
                    break;
                case SignalType.VoicemailSubRequestSuccess:
                    if (OnSubscribeVoicemailRequestSuccess != null) OnSubscribeVoicemailRequestSuccess(this, new SubscribeVoicemailRequestSuccessEventArgs(data));
                    break;
                case SignalType.VoicemailSubRequestFailed:
                    if (OnSubscribeVoicemailRequestFailed != null) OnSubscribeVoicemailRequestFailed(this, new SubscribeVoicemailRequestFailedEventArgs(data));
                    break;
                case SignalType.VoicemailUnsubRequestSuccess:
                    if (OnUnsubscribeVoicemailRequestSuccess != null) OnUnsubscribeVoicemailRequestSuccess(this, new UnsubscribeVoicemailRequestSuccessEventArgs(data));
                    break;
                case SignalType.VoicemailUnsubRequestFailed:
                    if (OnUnsubscribeVoicemailRequestFailed != null) OnUnsubscribeVoicemailRequestFailed(this, new UnsubscribeVoicemailRequestFailedEventArgs(data));
                    break;
                case SignalType.CallRecordingSubRequestSuccess:
                    if (OnSubscribeCallRecordingRequestSuccess != null) OnSubscribeCallRecordingRequestSuccess(this, new SubscribeCallRecordingRequestSuccessEventArgs(data));
                    break;
                case SignalType.CallRecordingSubRequestFailed:
                    if (OnSubscribeCallRecordingRequestFailed != null) OnSubscribeCallRecordingRequestFailed(this, new SubscribeCallRecordingRequestFailedEventArgs(data));
                    break;
                case SignalType.CallRecordingUnsubRequestSuccess:
                    if (OnUnsubscribeCallRecordingRequestSuccess != null) OnUnsubscribeCallRecordingRequestSuccess(this, new UnsubscribeCallRecordingRequestSuccessEventArgs(data));
                    break;
                case SignalType.CallRecordingUnsubRequestFailed:
                    if (OnUnsubscribeCallRecordingRequestFailed != null) OnUnsubscribeCallRecordingRequestFailed(this, new UnsubscribeCallRecordingRequestFailedEventArgs(data));
                    break;
                case SignalType.ExtensionsSuccess:
                    if (OnExtensionInfoRequestSuccess != null) OnExtensionInfoRequestSuccess(this, new ExtensionInfoRequestSuccessEventArgs(data));
                    break;
                case SignalType.ExtensionsFailed:
                    if (OnExtensionInfoRequestFailed != null) OnExtensionInfoRequestFailed(this, new ExtensionInfoRequestFailedEventArgs(data));
                    break;
                default:
                    RaiseCallEvent(data);
                    break;
            }
        }

        /// <summary>
        /// Signal strings as the relay sends them; they must match exactly, case included.
        /// </summary>
        private struct SignalType
        {
            public const string Incoming = "crexendo.incoming";
            public const string Outgoing = "crexendo.outgoing";
            public const string Connected = "crexendo.connected";
            public const string HangUp = "crexendo.hangup";
            public const string OnHold = "crexendo.onhold";
            public const string OffHold = "crexendo.offhold";
            public const string AlwaysForwardOn = "crexendo.alwaysforward.on";
            public const string AlwaysForwardOff = "crexendo.alwaysforward.off";
            public const string TransferCall = "crexendo.transfer.call";
            public const string AttendedTransfer = "crexendo.attended.transfer";
            public const string BlindTransfer = "crexendo.blind.transfer";
            public const string RejectIncoming = "crexendo.reject.incoming";
            public const string AnswerNewIncoming = "crexendo.answer.incoming";
            public const string TransferFinished = "crexendo.transfer.finished";
            public const string TransferFailed = "crexendo.transfer.failed";
            public const string ForwardIncoming = "crexendo.forward.incoming";
            public const string MissedCall = "crexendo.missed.call";
            public const string Mute = "crexendo.mute.call";
            public const string Unmute = "crexendo.unmute.call";
            /// <summary>
            /// No case in either switch handles this signal, so it ends in RaiseCallEvent without
            /// raising an event.
            /// </summary>
            public const string SipUpdate = "crexendo.sipUpdate";

            public const string ExtensionsSuccess = "crexendo.extensions";
            public const string ExtensionsFailed = "crexendo.extensions.error";

            public const string CallRequestSuccess = "crexendo.calling";
            public const string CallRequestFailed = "crexendo.calling.error";

            public const string VoicemailSubRequestSuccess = "crexendo.voicemail.subscribed";
            public const string VoicemailSubRequestFailed = "crexendo.voicemail.subscribe.error";

            public const string CallRecordingSubRequestSuccess = "crexendo.callrecording.subscribed";
            public const string CallRecordingSubRequestFailed = "crexendo.callrecording.subscribe.error";

            public const string VoicemailUnsubRequestSuccess = "crexendo.unsubscribed.voicemail";
            public const string VoicemailUnsubRequestFailed = "crexendo.unsubscribe.voicemail.error";

            public const string CallRecordingUnsubRequestSuccess = "crexendo.unsubscribed.callrecording";
            public const string CallRecordingUnsubRequestFailed = "crexendo.unsubscribe.callrecording.error";

            public const string Voicemail = "crexendo.voicemail";
            public const string CallRecording = "crexendo.callrecording";
        }

        /// <summary>
        /// Handles enabling/disabling communication with Crexendo.
        /// </summary>
        private void _EnabledStateChanged()
        {
            // The task is waited on before the socket is torn down so _Init does not create a
            // socket after it has been cleared.
            if (!Enabled)
            {
                // Disable the communication for now.
                try
                {
                    if (crexendoTask != null)
                    {
                        // Wait indefinitely for the thread to finish.
                        crexendoTask.Wait();
                    }
                }
                catch
                {

                }

                if (socket != null)
                {
                    // Listeners are removed on the socket, the engine socket and the manager, so
                    // stale callbacks cannot fire after reenabling.
                    socket.Disconnect();
                    socket.Close();
                    socket.Off();
                    (socket.Io().EngineSocket as Emitter).Off();
                    socket.Io().EngineSocket.Close();
                    (socket.Io() as Emitter).Off();
                    socket.Io().Close();
                    socket = null;
                }
                // The token is kept, so enabling again skips the auth request and reuses it.
                authenticated = false;
            }
            else
            {
                // Only the init task starts here; connection and auth then happen through socket
                // callbacks.
                Start();
            }
        }

        /// <summary>
        /// Starts initialization of communication with Crexendo.
        /// </summary>
        private async void _Init()
        {
            // Set after a failure so the next pass waits 3000 ms before retrying.
            bool wait = false;
            // The relay's address: the CrexendoRelayUrl environment variable (such as
            // http://127.0.0.1:8099/) points the client at another relay.
            string relayUrl = Environment.GetEnvironmentVariable("CrexendoRelayUrl")?.TrimEnd('/');
            connecting = true;
            if (OnConnecting != null) OnConnecting(this, EventArgs.Empty);
            // Loops only while a token is missing; disabling ends the retries.
            while (Enabled)
            {
                if (wait)
                {
                    Task.Delay(3000).Wait();
                    wait = false;
                }
                if (!HasToken)
                {
                    // Get the token.
                    try
                    {
                        HttpWebRequest req = WebRequest.Create((relayUrl ?? "https://notify-relay.example") + "/auth") as HttpWebRequest;
                        req.Accept = "application/json";
                        req.ContentType = "application/json";
                        req.Method = "POST";
                        // The anonymous type property names become the JSON keys accountNum,
                        // companyName and email.
                        string arr = JsonConvert.SerializeObject(new { accountNum, companyName, email });
                        var data = Encoding.UTF8.GetBytes(arr);
                        using (var stream = req.GetRequestStream())
                        {
                            stream.Write(data, 0, data.Length);
                        }

                        string response = string.Empty;
                        using (WebResponse wResp = req.GetResponse())
                        using (Stream stream = wResp.GetResponseStream())
                        using (StreamReader reader = new StreamReader(stream))
                        {
                            response = reader.ReadToEnd();
                            // An empty body is counted as a failed sign-in, and the loop retries
                            // after the delay.
                            if (response == string.Empty)
                            {
                                if (OnAuthenticationFailed != null) OnAuthenticationFailed(this, EventArgs.Empty);
                                wait = true;
                                continue;
                            }

                            // A body without a token field leaves token null, which HasToken
                            // treats as missing.
                            token = JsonConvert.DeserializeObject<TokenResponse>(response).token;
                        }
                    }
                    catch (Exception)
                    {
                        // Network or parse errors are retried silently, with no authentication
                        // failed event.
                        wait = true;
                        continue;
                    }
                }
                break;
            }

            // A socket left from an earlier enable is reused here instead of being replaced.
            if (socket == null)
            {
                socket = IO.Socket(relayUrl == null ? "wss://notify-relay.example/" : relayUrl + "/");
                socket.On(Socket.EVENT_CONNECT, Connected);
                socket.On(Socket.EVENT_DISCONNECT, Disconnected);
                socket.On("AUTHENTICATED", Authenticated);
                // The payload is cast to JObject; any other shape gives null and the handlers fail
                // on it.
                socket.On("NOTIFICATION", (obj) => Notification(obj as JObject));
            }

            connecting = false;
        }

        #region Request Methods

        /// <summary>
        /// Every request needs a login token and a confirmed authentication; the Crexendo token is
        /// checked only when asked for.
        /// </summary>
        private void CheckRequest(bool mustHaveCrexToken = false)
        {
            if (!HasToken || !IsAuthenticated)
            {
                throw new InvalidOperationException("The Crexendo client must be authenticated before making requests.");
            }

            if (mustHaveCrexToken && !HasCrexendoToken)
            {
                throw new InvalidOperationException("The Crexendo client must have a Crexendo Token before performing this operation.");
            }
        }

        /// <summary>
        /// Sends an Extension Info request.
        /// </summary>
        /// <exception cref="System.InvalidOperationException"></exception>
        public void RequestExtensionInfo()
        {
            try
            {
                CheckRequest(true);
                // The reply comes later through OnExtensionInfoRequestSuccess or
                // OnExtensionInfoRequestFailed, not as a return value.
                socket.Emit("EXTENSIONS", crexToken);
            }
            catch
            {
                throw;
            }
        }
        /// <summary>
        /// Sends a request to make a call.
        /// </summary>
        /// <param name="extension">Your extension # to make the call from.</param>
        /// <param name="number">The # you want to call.</param>
        /// <exception cref="System.ArgumentException"></exception>
        /// <exception cref="System.InvalidOperationException"></exception>
        public void MakeCall(string extension, string number)
        {
            try
            {
                CheckRequest(true);
                // The result arrives through OnCallRequestSuccess or OnCallRequestFailed.
                socket.Emit("CALL", crexToken, extension, number);
            }
            catch
            {
                throw;
            }
        }
        /// <summary>
        /// Sends a request to subscribe to a set of extension's voicemails.
        /// </summary>
        /// <param name="extensions">The extension to listen to.</param>
        /// <exception cref="System.InvalidOperationException"></exception>
        public void SubscribeVoicemail(string[] extensions)
        {
            try
            {
                CheckRequest(true);
                // The result arrives through the voicemail subscribe success or failure events.
                socket.Emit("SUBSCRIBE.VOICEMAIL", crexToken, extensions);
            }
            catch
            {
                throw;
            }
        }
        /// <summary>
        /// Sends a request to subscribe to a set of extension's call recordings.
        /// </summary>
        /// <param name="extensions">The extensions to listen to.</param>
        /// <exception cref="System.InvalidOperationException"></exception>
        public void SubscribeCallRecording(string[] extensions)
        {
            try
            {
                CheckRequest(true);
                // The result arrives through the call recording subscribe success or failure
                // events.
                socket.Emit("SUBSCRIBE.CALLRECORDING", crexToken, extensions);
            }
            catch
            {
                throw;
            }
        }
        /// <summary>
        /// Send a request to unsubscribe to a set of extension's voicemails..
        /// </summary>
        /// <param name="extensions">The extensions to stop listening to.</param>
        /// <exception cref="System.InvalidOperationException"></exception>
        public void UnsubscribeVoicemail(string[] extensions)
        {
            try
            {
                CheckRequest(true);
                // One UNSUBSCRIBE event serves both kinds; the second argument chooses voicemail.
                socket.Emit("UNSUBSCRIBE", crexToken, "voicemail", extensions);
            }
            catch
            {
                throw;
            }
        }
        /// <summary>
        /// Sends a request to unsubscribe to a set of extension's call recordings.
        /// </summary>
        /// <param name="extensions"></param>
        /// <exception cref="System.InvalidOperationException"></exception>
        public void UnsubscribeCallRecording(string[] extensions)
        {
            try
            {
                CheckRequest(true);
                // The second argument chooses call recordings on the shared UNSUBSCRIBE event.
                socket.Emit("UNSUBSCRIBE", crexToken, "callrecording", extensions);
            }
            catch
            {
                throw;
            }
        }

        #endregion

        #region IDisposable Support
        private bool disposedValue = false; // To detect redundant calls

        /// <summary>
        /// Clears the credentials and disables the client, which closes the socket and removes
        /// its listeners.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    Enabled = false;
                    crexToken = null;
                    token = null;
                    companyName = null;
                    email = null;
                    accountNum = 0;
                    socket = null;
                }

                disposedValue = true;
            }
        }

        // This code added to correctly implement the disposable pattern.
        public void Dispose()
        {
            // Do not change this code. Put cleanup code in Dispose(bool disposing) above.
            Dispose(true);
        }
        #endregion
    }
}

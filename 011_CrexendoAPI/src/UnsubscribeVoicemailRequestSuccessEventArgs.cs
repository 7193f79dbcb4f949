/*
 * Success result of UnsubscribeVoicemail, raised for the voicemail unsubscribed signal and adding
 * one extension string.
 */
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class UnsubscribeVoicemailRequestSuccessEventArgs : RequestSuccessEventArgs
    {
        public string Extension { get; private set; }

        public UnsubscribeVoicemailRequestSuccessEventArgs(JObject obj) : base(obj)
        {
            this.Extension = obj["extension"].ToObject<string>();
        }
    }
}

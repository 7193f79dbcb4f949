/*
 * Failure result of SubscribeVoicemail, adding one extension string, unlike the list that the
 * call-recording failure carries.
 */
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class SubscribeVoicemailRequestFailedEventArgs : RequestFailedEventArgs
    {
        public string Extension { get; private set; }

        public SubscribeVoicemailRequestFailedEventArgs(JObject obj) : base(obj)
        {
            this.Extension = obj["extension"].ToObject<string>();
        }
    }
}

/*
 * Failure result of a MakeCall request, adding the calling extension and dialled number taken from
 * the notification's from and to fields.
 */
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class CallRequestFailedEventArgs : RequestFailedEventArgs
    {
        public string FromExtension { get; private set; }
        public string ToNumber { get; private set; }

        public CallRequestFailedEventArgs(JObject obj) : base(obj)
        {
            // A missing from or to key throws here.
            this.FromExtension = obj["from"].ToObject<string>();
            this.ToNumber = obj["to"].ToObject<string>();
        }
    }
}

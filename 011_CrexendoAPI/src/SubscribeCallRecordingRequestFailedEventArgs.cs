/*
 * Failure result of SubscribeCallRecording, adding the notification's extensions array as a list
 * of strings next to the base error fields.
 */
using System.Collections.Generic;
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class SubscribeCallRecordingRequestFailedEventArgs : RequestFailedEventArgs
    {
        public List<string> Extensions { get; private set; }

        public SubscribeCallRecordingRequestFailedEventArgs(JObject obj) : base(obj)
        {
            this.Extensions = obj["extensions"].ToObject<List<string>>();
        }
    }
}

/*
 * Success result of SubscribeCallRecording, adding the notification's extensions array as a list
 * of strings next to the status code.
 */
using System.Collections.Generic;
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class SubscribeCallRecordingRequestSuccessEventArgs : RequestSuccessEventArgs
    {
        public List<string> Extensions { get; private set; }

        public SubscribeCallRecordingRequestSuccessEventArgs(JObject obj) : base(obj)
        {
            this.Extensions = obj["extensions"].ToObject<List<string>>();
        }
    }
}

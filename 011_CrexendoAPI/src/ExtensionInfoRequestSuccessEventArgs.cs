/*
 * Success result of RequestExtensionInfo, turning the notification's message array into
 * ExtensionInfo records next to the base status code and token.
 */
using System.Collections.Generic;
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class ExtensionInfoRequestSuccessEventArgs : RequestSuccessEventArgs
    {
        public List<ExtensionInfo> Extensions { get; private set; }

        public ExtensionInfoRequestSuccessEventArgs(JObject obj) : base(obj)
        {
            this.Extensions = obj["message"].ToObject<List<ExtensionInfo>>();
        }
    }
}

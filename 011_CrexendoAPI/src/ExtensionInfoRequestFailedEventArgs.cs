/*
 * Failure result of RequestExtensionInfo, carrying only the base error and token fields.
 */
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class ExtensionInfoRequestFailedEventArgs : RequestFailedEventArgs
    {
        public ExtensionInfoRequestFailedEventArgs(JObject obj) : base(obj)
        {
        }
    }
}

/*
 * Base for failed-request notifications, reading the hasError flag, the optional error text and
 * the token.
 */
using System;
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class RequestFailedEventArgs : EventArgs
    {
        public string Error { get; private set; }
        public bool HasError { get; private set; }
        public string Token { get; private set; }

        public RequestFailedEventArgs(JObject obj)
        {
            this.HasError = obj["hasError"].ToObject<bool>();
            // Error stays null when hasError is false, and the error key is then never read.
            if (this.HasError) this.Error = obj["error"].ToObject<string>();
            this.Token = obj["token"].ToObject<string>();
        }
    }
}

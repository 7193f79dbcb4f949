/*
 * Base for successful request notifications, reading statusCode as an int and the token; a missing
 * key throws during conversion.
 */
using System;
using Newtonsoft.Json.Linq;

namespace CrexendoAPI
{
    public class RequestSuccessEventArgs : EventArgs
    {
        public int StatusCode { get; private set; }
        public string Token { get; private set; }

        public RequestSuccessEventArgs(JObject obj)
        {
            this.StatusCode = obj["statusCode"].ToObject<int>();
            this.Token = obj["token"].ToObject<string>();
        }
    }
}

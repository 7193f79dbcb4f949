/*
 * Shared constants: an app ID, the class and interface GUID strings for an account server, and app
 * tokens looked up by environment name (EndToEnd or Production).
 */
using System.Collections.Generic;

namespace BribeBex.SharedInterfaces
{
    public static class Constants
    {
        public const string SDK_OIIAPPID = "YOUR_APP_ID";

        public const string AccountServer_ClassId = "0578CE7D-A059-46AA-B42D-1A30F51A606B";
        public const string AccountServer_InterfaceId = "6DDAFA43-E97B-445A-A4D3-95FDD6661F04";

        public static Dictionary<string, string> APP_TOKENS = new Dictionary<string, string>()
    {
        { "EndToEnd", "YOUR_END_TO_END_APP_TOKEN" },
        { "Production", "YOUR_PRODUCTION_APP_TOKEN" }
    };
    }
}

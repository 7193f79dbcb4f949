/*
 * Per-extension record deserialized from the message array of an extensions success notification.
 */
using System.Collections.Generic;

namespace CrexendoAPI
{
    public class ExtensionInfo
    {
        public string extension { get; set; }
        public string display_name { get; set; }
        public List<string> permissions { get; set; }
    }
}

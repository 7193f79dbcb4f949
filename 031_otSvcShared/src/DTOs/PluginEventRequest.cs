/*
 * Each new request gets a fresh random RequestID, which the response built from it copies back.
 */
using System;

namespace otSvcShared.DTOs
{
    public class PluginEventRequest : PluginEventBase
    {
        public object[] Args { get; set; }

        public PluginEventRequest()
            : base()
        {
            RequestID = Guid.NewGuid();
        }
    }
}

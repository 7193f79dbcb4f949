/*
 * RequestID, plugin name and event type shared by requests and their matching responses.
 */
using System;

namespace otSvcShared.DTOs
{
    public abstract class PluginEventBase : IServiceDTO
    {
        public Guid RequestID { get; set; }
        public String PluginName { get; set; }
        public Int32 EventType { get; set; }
    }
}

/*
 * Builds a reply that copies the request's ID, plugin name and event type so the two match,
 * starting with an empty Result table and no Exception.
 */
using System;
using System.Collections;

namespace otSvcShared.DTOs
{
    public class PluginEventResponse : PluginEventBase
    {
        public Hashtable Result { get; set; }
        public Exception Exception { get; set; }

        public PluginEventResponse(PluginEventRequest request) : base()
        {
            RequestID = request.RequestID;
            PluginName = request.PluginName;
            EventType = request.EventType;
            Result = new Hashtable();
        }
    }
}

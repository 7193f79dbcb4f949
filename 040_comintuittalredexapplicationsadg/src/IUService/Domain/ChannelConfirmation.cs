/*
 * Holds one channel confirmation and is tagged ExcludeNull. sendNotification is a non-nullable
 * Boolean, so it always has a value and defaults to false.
 */
using System;
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class ChannelConfirmation
    {
        
        public string confirmationId { get; set; }
        public string channelType { get; set; }
        public string channelStatus { get; set; }
        public Boolean sendNotification { get; set; }
        public string confirmType { get; set; }
    }
}

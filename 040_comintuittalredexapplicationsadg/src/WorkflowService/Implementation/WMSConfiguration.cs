/*
 * Holds the job service base URL and the HTTP timeout that WMSGateway applies to the client it
 * creates.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation
{
    public class WMSConfiguration
    {
        public String BaseUrl { get; set; }

        public TimeSpan Timeout { get; set; }


        public WMSConfiguration()
        {
            
        }
    }
}

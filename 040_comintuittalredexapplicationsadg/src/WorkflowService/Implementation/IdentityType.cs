/*
 * Plain holder of an identity as domain, value and type strings; Job and ModifiedType use it.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation
{
    public class IdentityType
    {
        public String domain { get; set;}

        public String value { get; set; }

        public String type { get; set; }

        public IdentityType() {
        }
    }
}

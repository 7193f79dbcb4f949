/*
 * Records a modification as an on string, a by identity and a usingMethod identity; Job uses it
 * for created and lastUpdated.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation
{
    public class ModifiedType
    {
        public String on { get; set; }

        public IdentityType by { get; set; }

        public IdentityType usingMethod { get; set; }

        public ModifiedType()
        {
        }
    }
}

/*
 * Holds one email address and a Primary flag. Primary is a non-nullable Boolean, so it reads as
 * false when it is not set.
 */
using System;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIEmail
    {
        [DataMember(Name="primary")]
        public Boolean Primary { get; set;}

        [DataMember(Name="address")]
        public String Address { get; set;}
    }
}

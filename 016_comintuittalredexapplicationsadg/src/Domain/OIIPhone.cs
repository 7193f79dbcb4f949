/*
 * Holds one phone number with a type string and a Primary flag. Primary is a non-nullable Boolean,
 * so it defaults to false when it is not set.
 */
using System;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIPhone
    {
        [DataMember(Name="type")]
        public String Type { get; set;}

        [DataMember(Name="primary")]
        public Boolean Primary { get; set;}

        [DataMember(Name="phoneNumber")]
        public String PhoneNumber { get; set;}
    }
}

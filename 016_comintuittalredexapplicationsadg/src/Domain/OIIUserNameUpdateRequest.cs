/*
 * Nests the names for an update request. The outer request holds a body under "user", and that
 * body holds an OIIFullName array under "fullName".
 */
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIUserNameUpdateRequest
    {
        [DataMember(Name = "user")]
        public OIIUserNameUpdateRequestBody UserNameUpdateRequestBody { get; set; }
    }

    [DataContract(Name = "UserName")]
    public class OIIUserNameUpdateRequestBody
    {
        [DataMember(Name = "fullName")]
        public OIIFullName[] FullNames { get; set; } 
    }
}

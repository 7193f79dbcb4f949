/*
 * Holds the parts of a person's name. FirstName and LastName go over the wire as "givenName" and
 * "surName", so the C# names differ from the payload names.
 */
using System;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIFullName
    {
        [DataMember(Name="salutation")]
        public String Salutation { get; set; }

        [DataMember(Name="givenName")]
        public String FirstName {get; set;}

        [DataMember(Name="middleName")]
        public String MiddleName { get; set;}

        [DataMember(Name="surName")]
        public String LastName {get; set;}

        [DataMember(Name="suffix")]
        public String Suffix { get; set;}
    }
}

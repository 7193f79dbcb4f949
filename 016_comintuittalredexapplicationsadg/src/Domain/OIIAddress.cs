/*
 * Holds one postal address as a data contract, with each property mapped to the camel-case wire
 * name in its DataMember attribute. Every member is an optional string, and nothing here checks or
 * normalises a value.
 */
using System;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract()]
    public class OIIAddress
    {
        [DataMember(Name="id")]
        public string Id { get; set;}

        [DataMember(Name="type")]
        public string Type { get; set;}

        [DataMember(Name="address1")]
        public string Address1 { get; set;}

        [DataMember(Name="address2")]
        public string Address2 { get; set;}

        [DataMember(Name = "address3")]
        public string Address3 { get; set; }

        [DataMember(Name="city")]
        public string City { get; set;}

        [DataMember(Name="state")]
        public string State { get; set;}

        /// <summary>
        /// PostalCode is a string rather than a number, so leading zeros and letters are kept as
        /// given.
        /// </summary>
        [DataMember(Name = "postalCode")]
        public string PostalCode { get; set; }
        
        [DataMember(Name="country")]
        public string Country { get; set;}

        /// <summary>
        /// On the wire this is "recipientName", but the C# property is spelled RecipentName, so
        /// code must use that spelling.
        /// </summary>
        [DataMember(Name="recipientName")]
        public string RecipentName { get; set;}

        [DataMember(Name = "phone")]
        public string Phone { get; set; }
   }
}

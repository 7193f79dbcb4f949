/*
 * Carries one name/value string pair under the contract name "attribute"; OIIProduct holds an
 * array of these under that same singular name.
 */
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;


namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContractAttribute(Name= "attribute")]
    public class OIIAttribute
    {
        [DataMember(Name="name")]
        public string Name { get; set; }

        [DataMemberAttribute(Name="value")]
        public string Value { get; set; }

    }
}

/*
 * Holds the parts of a name, each an optional string. Persona keeps a list of these in its
 * fullName property.
 */
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain
{
    [ExcludeNull]
    public class FullName 
    {
        public string givenName { get; set; } 
        public string middleName { get; set; }
        public string surName { get; set; } 
        public string suffix { get; set; }
        public string salutation { get; set; }
    }
}

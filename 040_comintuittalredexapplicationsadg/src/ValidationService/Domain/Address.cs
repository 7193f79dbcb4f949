/*
 * Carries a postal address for validation: street, city, region, country, postal code and a type,
 * all as strings. It is marked ExcludeNull.
 */
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    [ExcludeNull]
    public class Address
    {
        public string streetAddress { get; set; }
        public string city { get; set; }
        public string region { get; set; }
        public string country { get; set; }
        public string postalCode { get; set; }
        public string type { get; set; }
    }
}

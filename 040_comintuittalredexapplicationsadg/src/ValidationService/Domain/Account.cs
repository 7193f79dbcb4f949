/*
 * Carries bank account details for validation: holder name, routing number, account number and an
 * Address. It is marked ExcludeNull like the other validation types.
 */
using System.Xml.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    [ExcludeNull]
    public class Account
    {
        public string name { get; set; }
        public string routingNumber { get; set; }
        public string accountNumber { get; set; }
        public Address address { get; set; }
    }
}

/*
 * Carries the person details used in an SSN lookup: name, birth date, phone and address. All
 * values are kept as strings.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public class SSNLookUp
    {
        public Address address { get; set; }
        public string phone { get; set; }
        public string firstName { get; set; }
        public string lastName { get; set; }
        public string dateOfBirth { get; set; }
        public string ssn { get; set; }

    }
}

/*
 * Pairs a legal name with an EIN for lookup.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public class EINLookUp
    {
        public string legalName { get; set; }
        public string ein { get; set; }
    }
}

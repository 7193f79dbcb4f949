/*
 * Enumerations for how closely an address was verified and for the overall outcome of a
 * validation.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public enum VerifyLevelEnum
    {
        VERIFIED,
        INTERACTION_REQUIRED,
        PREMISES_PARTIAL,
        STREET_PARTIAL,
        MULTIPLE
    }

    public enum ValidationStatusEnum
    {
        SUCCESS,
        INTERACTION_REQUIRED,
        FAILED
    }
}

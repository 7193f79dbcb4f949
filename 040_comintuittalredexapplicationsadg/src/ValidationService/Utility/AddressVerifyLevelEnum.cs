/*
 * Address verification levels, with the same members as VerifyLevelEnum in
 * ValidationService.Domain.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Utility
{
    public enum AddressVerifyLevelEnum
    {
        VERIFIED,
        INTERACTION_REQUIRED,
        PREMISES_PARTIAL,
        STREET_PARTIAL,
        MULTIPLE
    }
}

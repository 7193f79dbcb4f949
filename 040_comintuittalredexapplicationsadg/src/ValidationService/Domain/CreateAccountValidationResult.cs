/*
 * Groups an overall ValidationStatusEnum with one ValidationResult for each checked item: address,
 * account, phone, EIN and SSN. All of its properties are private.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain
{
    public class CreateAccountValidationResult
    {
        private ValidationStatusEnum Status { get; set; }
        private ValidationResult<Address> AddressValidationResult { get; set; }
        private ValidationResult<Account> AccountValidationResult { get; set; }
        private ValidationResult<ValueLookUp> PhoneValidationResult { get; set; }
        private ValidationResult<EINLookUp> EinValidationResult { get; set; }
        private ValidationResult<SSNLookUp> SsnValidationResult { get; set; }
    }
}

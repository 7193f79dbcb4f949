/*
 * Declares the VDS validation calls for addresses, bank accounts, phones, EINs and SSNs. Each call
 * takes the authorization header and wraps its result in a ValidationResult of the matching domain
 * type.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Interface
{
    public interface IVDSGateway
    {
        Domain.ValidationResult<Domain.Address> ValidatePhysicalAddress(Domain.Address address, string authHeader);
        Domain.ValidationResult<Domain.Account> ValidateBankAccount(Domain.Account account, string authHeader);
        Domain.ValidationResult<Domain.Account> LookupBankAccount(Domain.Account account, string authHeader);
        Domain.ValidationResult<Domain.ValueLookUp> ValidatePhone(string phoneNumber, string authHeader);
        Domain.ValidationResult<Domain.EINLookUp> ValidateEIN(Domain.EINLookUp einIn, string authHeader);
        Domain.ValidationResult<Domain.SSNLookUp> ValidateSSN(Domain.SSNLookUp ssn, string authHeader);
    }
}

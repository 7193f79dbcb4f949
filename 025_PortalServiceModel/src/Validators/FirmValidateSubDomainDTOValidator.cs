/*
 * Requires both a subdomain and an account number on a subdomain check request.
 */
using FluentValidation;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Validators
{
    public class FirmValidateSubDomainDTOValidator : AbstractValidator<FirmValidateSubDomainDTO>
    {
        public FirmValidateSubDomainDTOValidator()
        {
            RuleFor(x => x.SubDomain).NotEmpty();
            // If AccountNumber is numeric, NotEmpty also rejects its default value, 0.
            RuleFor(x => x.AccountNumber).NotEmpty();
        }
    }
}

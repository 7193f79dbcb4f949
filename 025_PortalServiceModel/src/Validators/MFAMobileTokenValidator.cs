/*
 * Validates a mobile MFA step carrying both a phone number and the MFA token.
 */
using FluentValidation;
using PortalServiceModel.ViewModels;
using PortalServiceModel.StaticClasses;

namespace PortalServiceModel.Validators
{
    public class MFAMobileTokenValidator: AbstractValidator<MFAMobileTokenDTO>
    {
        public MFAMobileTokenValidator()
        {
            // WithMessage sets text for the Must check only; with the default cascade an empty
            // number fails both NotEmpty and Must.
            RuleFor(x => x.PhoneNumber).NotEmpty().Must(phone => PhoneValidator.Validate(phone))
                .WithMessage(PhoneValidator.MSG);
            RuleFor(x => x.MfaToken).NotEmpty();
        }
    }
}

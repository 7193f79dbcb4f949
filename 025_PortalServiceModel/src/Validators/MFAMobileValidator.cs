/*
 * Checks only the phone number when a mobile MFA number is submitted, using PhoneValidator's
 * pattern and message.
 */
using FluentValidation;
using PortalServiceModel.ViewModels;
using PortalServiceModel.StaticClasses;

namespace PortalServiceModel.Validators
{
    public class MFAMobileValidator: AbstractValidator<MFAMobileDTO>
    {
        public MFAMobileValidator()
        {
            // Null, empty or blank fails NotEmpty; digits with one optional leading plus pass
            // Must.
            RuleFor(x => x.PhoneNumber).NotEmpty().Must(phone => PhoneValidator.Validate(phone))
                .WithMessage(PhoneValidator.MSG);
        }
    }
}

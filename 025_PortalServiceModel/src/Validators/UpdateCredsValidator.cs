/*
 * Validates a credential update: old and new passwords, email and subdomain must all be present,
 * and the email and new password are also checked for form.
 */
using FluentValidation;
using PortalServiceModel.ViewModels;
using PortalServiceModel.StaticClasses;

namespace PortalServiceModel.Validators
{
    public class UpdateCredsValidator: AbstractValidator<UpdateCreds>
    {
        public UpdateCredsValidator()
        {
            RuleFor(x => x.OldPassword).NotEmpty();
            // The password rule is whatever PasswordValidator.Validate returns; the message text
            // here is fixed and separate from that check.
            RuleFor(x => x.NewPassword).NotEmpty().Must(pass => PasswordValidator.Validate(pass)).WithMessage("Password must be at least eight characters long, and contains at least one number and one upper case letter. ");
            // AspNetCoreCompatible mode only checks for an @ that is neither the first nor the
            // last character.
            RuleFor(x => x.Email).NotEmpty().EmailAddress(FluentValidation.Validators.EmailValidationMode.AspNetCoreCompatible);
            RuleFor(x => x.SubDomain).NotEmpty();
        }
    }
}

/*
 * Validates a password reset: email, new password, subdomain and token must all be present, and
 * the email must have an @ that is neither first nor last.
 */
using FluentValidation;
using PortalServiceModel.Classes;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Validators
{
    public class UserResetPasswordModelValidator: AbstractValidator<UserPasswordResetModel>
    {
        public UserResetPasswordModelValidator()
        {
            RuleFor(x => x.Email).NotEmpty().EmailAddress(FluentValidation.Validators.EmailValidationMode.AspNetCoreCompatible);
            // Only presence is checked; unlike UpdateCredsValidator, the new password is not
            // passed to PasswordValidator.
            RuleFor(x => x.NewPassword).NotEmpty();
            RuleFor(x => x.SubDomain).NotEmpty();
            RuleFor(x => x.Token).NotEmpty();
        }
    }
}

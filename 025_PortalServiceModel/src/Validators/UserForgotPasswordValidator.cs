/*
 * Validates a forgot-password request: the email must be present with an @ that is neither first
 * nor last, and the subdomain must be non-blank.
 */
using FluentValidation;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Validators
{
    public class UserForgotPasswordValidator: AbstractValidator<UserForgotPassword>
    {
        public UserForgotPasswordValidator()
        {
            RuleFor(x => x.Email).NotEmpty().EmailAddress(FluentValidation.Validators.EmailValidationMode.AspNetCoreCompatible);
            RuleFor(x => x.SubDomain).NotEmpty();
        }
    }
}

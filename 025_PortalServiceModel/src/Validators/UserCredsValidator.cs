/*
 * Checks a login request only for the presence of subdomain, email and password; unlike the reset
 * validators, it applies no email format check.
 */
using FluentValidation;
using PortalServiceModel.ViewModels;
using PortalServiceModel.StaticClasses;

namespace PortalServiceModel.Validators
{
    public class UserCredsValidator: AbstractValidator<UserCreds>
    {
        public UserCredsValidator()
        {
           
            RuleFor(x => x.Subdomain).NotEmpty();
            RuleFor(x => x.Email).NotEmpty();
            RuleFor(x => x.Password).NotEmpty();
        }


    }
}

/*
 * Requires a user's first name, last name and an email with an @ that is neither first nor last.
 */
using PortalServiceModel.Classes;
using FluentValidation;
using FluentValidation.Results;
namespace PortalServiceModel.Validators
{
    public class UserValidator : AbstractValidator<User>
    {
        public UserValidator()
        {
            RuleFor(x => x.FirstName).NotEmpty();
            RuleFor(x => x.LastName).NotEmpty();
            // The Email getter returns the lower-cased value, and null if never set, which fails
            // NotEmpty.
            RuleFor(x => x.Email).NotEmpty().EmailAddress(FluentValidation.Validators.EmailValidationMode.AspNetCoreCompatible);
        } 
    }
}

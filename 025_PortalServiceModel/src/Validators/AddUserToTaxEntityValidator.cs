/*
 * Checks a request to add a user to a tax entity: the email must be present and well formed.
 */
using PortalServiceModel.ViewModels;
using FluentValidation;

namespace PortalServiceModel.Validators
{
    public class AddUserToTaxEntityValidator : AbstractValidator<AddUserToTaxEntityDTO>
    {
        public AddUserToTaxEntityValidator()
        {
            RuleFor(x => x.Email).NotEmpty().EmailAddress();
            // On this int, NotEmpty fails only when the value is 0.
            RuleFor(x => x.TaxEntityID).NotEmpty();
        }
    }
}

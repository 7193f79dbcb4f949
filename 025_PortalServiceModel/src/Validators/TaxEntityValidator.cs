/*
 * Requires FileAs to be non-blank and at most 255 characters: 255 passes, 256 fails.
 */
using PortalServiceModel.Classes;
using FluentValidation;
namespace PortalServiceModel.Validators
{
    public class TaxEntityValidator: AbstractValidator<TaxEntity>
    {
        public TaxEntityValidator()
        {
            RuleFor(x => x.FileAs).NotEmpty().MaximumLength(255);
        }
    }
}

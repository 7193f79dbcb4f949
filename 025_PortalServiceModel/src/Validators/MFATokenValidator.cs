/*
 * Requires a non-blank MFA token; no format or length is checked, so any non-whitespace string
 * passes.
 */
using FluentValidation;
using PortalServiceModel.ViewModels;
using PortalServiceModel.StaticClasses;

namespace PortalServiceModel.Validators
{
    public class MFATokenValidator : AbstractValidator<MFATokenDTO>
    {
        public MFATokenValidator()
        {
            RuleFor(x => x.MfaToken).NotEmpty();
        }
    }
}

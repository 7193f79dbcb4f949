using FluentValidation;
using cytelor.Server.Model;

namespace cytelor.Server.Validation
{
    public interface IFullContactValidator : IValidator<FullContactResource>
    {
    }
}

using FluentValidation;
using cytelor.Server.Model;

namespace cytelor.Server.Validation
{
    public interface IScheduleValidator : IValidator<ScheduleResource>
    {
    }
}

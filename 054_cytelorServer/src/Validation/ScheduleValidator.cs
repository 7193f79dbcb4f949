/*
 * Requires a schedule resource to have a subject, a start and a duration. Each rule fails on null,
 * empty or default values and reports under its WithName label.
 */
using FluentValidation;
using cytelor.Server.Model;

namespace cytelor.Server.Validation
{
    public class ScheduleValidator : AbstractValidator<ScheduleResource>, IScheduleValidator
    {
        public ScheduleValidator()
        {
            RuleFor(x => x.subject).NotEmpty().WithName("Subject");
            RuleFor(x => x.start).NotEmpty().WithName("Start");
            RuleFor(x => x.duration).NotEmpty().WithName("Duration");                                            
        }
    }
}

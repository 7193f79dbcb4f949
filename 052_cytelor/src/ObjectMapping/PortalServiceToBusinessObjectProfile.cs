/*
 * Configures AutoMapper maps from portal service response types to business objects. It matches
 * lower_underscore source names to destination names and turns Unix-second timestamps and minute
 * counts into NodaTime values.
 */
using AutoMapper;
using PortalService.ServiceModel;
using NodaTime;

namespace cytelor.ObjectMapping
{
    public class PortalServiceToBusinessObjectProfile : Profile
    {
        protected override void Configure()
        {
            // Lets a source member such as created_at match a destination member CreatedAt.
            SourceMemberNamingConvention = new LowerUnderscoreNamingConvention();

            CreateMap<UserResponse, Business.UserObject>();

            CreateMap<ProjectResponse, Business.ProjectObject>();

            // created_at is read as seconds since the Unix epoch, so 60 becomes one minute past
            // it.
            CreateMap<FileResponse, Business.FileObject>()
                .ForMember(x => x.CreatedAt, x => x.MapFrom(y => Instant.FromUnixTimeSeconds(y.created_at)));

            CreateMap<PaymentResponse, Business.PaymentObject>()
                .ForMember(x => x.CreatedAt, x => x.MapFrom(y => Instant.FromUnixTimeSeconds(y.created_at)));

            // Start is read as Unix seconds and duration as minutes, so a duration of 90 gives one
            // hour thirty minutes.
            CreateMap<ScheduleRequestResponse, Business.ScheduleRequestObject>()
                .ForMember(x => x.Start, x => x.MapFrom(y => Instant.FromUnixTimeSeconds(y.start)))
                .ForMember(x => x.Duration, x => x.MapFrom(y => Duration.FromMinutes(y.duration)));

            CreateMap<MessageResponse, Business.MessageObject>()
                .ForMember(x => x.CreatedAt, x => x.MapFrom(y => Instant.FromUnixTimeSeconds(y.created_at)));

            // exp_date does not match ExpirationDate by name, so the source member is named here.
            CreateMap<APXPaymentMethodResponse, Business.APXPaymentMethodObject>()
                .ForMember(x => x.ExpirationDate, x => x.MapFrom(y => y.exp_date));
        }
    }
}

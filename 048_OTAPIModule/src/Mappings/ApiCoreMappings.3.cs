using System;
using AutoMapper;
using OTAPI.Module.DataBase;
using OTAPI.Module.Services.SystemSettinngs;
using LinqLayer;
using AlneBex.ServiceModel.Relay.Models.OTSYSModels;
using AlneBex.ServiceModel.Relay.Models;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;
using System.Data.Linq;
using AlneBex.ServiceModel.Enums;
using OTAPI.Module.Behavior;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TaskActions;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;

namespace OTAPI.Module.Mappings
{
    public partial class ApiCoreMappings : Profile
    {
        public ApiCoreMappings()
        {
            CreateMap<Schedule, AppointmentModel>()
                .ForMember(y => y.Phone, opt => opt.MapFrom(y => Tuple.Create(PhoneType.PrimaryPhoneNumber, y.PhoneNumber, (string)null)))
                .ForMember(y => y.Completed, opt => opt.MapFrom(y => Tuple.Create(y.Completed, y.CompletedStaffID, y.CompletedDate.HasValue
                    ? (DateTime?)y.CompletedDate.Value.ToUniversalTime()
                    : null)))
                .ForMember(y => y.Cancelled, opt => opt.MapFrom(y => Tuple.Create(y.Cancelled, y.CancelledBy, y.CancelledDate.HasValue
                    ? (DateTime?)y.CancelledDate.Value.ToUniversalTime()
                    : null)));

            CreateMap<AppointmentModel, Schedule>()
                .ForMember(x => x.CompletedStaffID, opt =>
                    opt.MapFrom(y => y.Completed != null ? y.Completed.CompletedByEmployeeId : null))
                .ForMember(x => x.CancelledBy, opt =>
                    opt.MapFrom(y => y.Cancelled != null ? y.Cancelled.CancelledByEmployeeId : null));

            CreateMap<Contact, ContactModel>()
                .ForSourceMember(y => y.HasAddress, opt => opt.Ignore())
                .ForSourceMember(y => y.ContactTypes, opt => opt.Ignore())
                .ForMember(x => x.Phone, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.MainPhone, y.MainPhone, (string)null)))
                .ForMember(x => x.Phone, opt =>
                       opt.MapFrom(y => Tuple.Create(PhoneType.HomePhone, y.HomePhone, (string)null)))
                .ForMember(x => x.Phone, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.WorkPhone, y.WorkPhone, y.WorkExtension)))
                .ForMember(x => x.Phone, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.MobilePhone, y.MobilePhone, (string)null)))
                .ForMember(x => x.Phone, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.ExtraPhone1, y.ExtraPhone1, (string)null)))
                .ForMember(x => x.Phone, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.IntPhone, y.IntPhone, (string)null)));

            CreateMap<ContactModel, Contact>()
                .ForMember(x => x.ContactImage, opt =>
                   opt.MapFrom(y => new Binary(y.ContactImage)));

            CreateMap<TimeCard, TimeCardModel>()
                .ForMember(x => x.BeginDateTime, opt =>
                    opt.ResolveUsing(y => new DateTime(
                        y.TimeCardDate.Year,
                        y.TimeCardDate.Month,
                        y.TimeCardDate.Day,
                        y.StartTime.Value.Hour,
                        y.StartTime.Value.Minute,
                        y.StartTime.Value.Second).ToUniversalTime()))
                .ForMember(x => x.EndDateTime, opt =>
                    opt.ResolveUsing(y => new DateTime(
                        y.TimeCardDate.Year,
                        y.TimeCardDate.Month,
                        y.TimeCardDate.Day,
                        y.EndTime.Value.Hour,
                        y.EndTime.Value.Minute,
                        y.EndTime.Value.Second).ToUniversalTime()));

            CreateMap<TimeCardModel, TimeCard>()
                .ForMember(x => x.StartTime, opt =>
                    opt.ResolveUsing(y => new DateTime(1899, 12, 30).AddTicks(y.BeginDateTime.ToLocalTime().TimeOfDay.Ticks)))
                .ForMember(x => x.EndTime, opt =>
                    opt.ResolveUsing(y => new DateTime(1899, 12, 30).AddTicks(y.EndDateTime.ToLocalTime().TimeOfDay.Ticks)));

            CreateMap<ToDo, TaskActionModel>()
                .ForMember(x => x.Phone, opt =>
                    opt.MapFrom(y => Tuple.Create(PhoneType.TaskPhoneNumber, y.PhoneNumber, (string)null)));
        }
    }
}

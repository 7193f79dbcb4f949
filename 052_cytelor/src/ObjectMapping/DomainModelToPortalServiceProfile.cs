/*
 * Defines AutoMapper rules that turn employee, contact and schedule data objects into portal
 * service requests for creating and updating users and for creating, updating and deleting
 * schedule requests. An employee's name is first and last name joined by a space and trimmed, so
 * "Ann" with an empty last name gives "Ann"; a contact uses PrintAs unless it is blank, else
 * CompanyName. Schedule start becomes a Unix timestamp, and duration is end minus begin in
 * minutes, cut to an int, so 9:00 to 10:31:30 gives 91. Destination members not named here fall
 * back to AutoMapper's match by name.
 */
using AutoMapper;
using System;
using Data = cytelor.Data;
using ServiceModel = PortalService.ServiceModel;

namespace cytelor.ObjectMapping
{
	/// <summary>
	/// AutoMapper profile for converting DomainModel entities into PortalService entities
	/// </summary>
	public class DomainModelToPortalServiceProfile : Profile
	{
		/// <summary>
		/// DB cache object, used to read state data
		/// </summary>
		private readonly Data.IDbCache cache;

		/// <summary>
		/// Creates a new instance of the <see cref="DomainModelToPortalServiceProfile"/> class
		/// </summary>
		/// <param name="cache">Database cache</param>
		public DomainModelToPortalServiceProfile(Data.IDbCache cache)
		{
			// The stored cache is captured by the contact mapping lambdas and read each time a
			// contact is mapped, not when Configure runs. A null State is looked up as
			// GetState(0). There is no null check, so a null cache only fails once a contact's
			// state is mapped, and the cache must remain usable for as long as a mapper built from
			// this profile is used.
			this.cache = cache;
		}

		/// <summary>
		/// Configures all of the mapping rules
		/// </summary>
		protected override void Configure()
		{
			// Map an employee into a CreateUserRequest
			CreateMap<Data.IEmployee, ServiceModel.CreateUserRequest>()
				.ForMember(x => x.country, x => x.Ignore())
				.ForMember(x => x.email, x => x.MapFrom(y => y.PortalEmailAddress))
				.ForMember(x => x.password, x => x.MapFrom(y => y.PortalPassword))
				.ForMember(x => x.name, x => x.MapFrom(y => (y.FirstName + " " + y.LastName).Trim()))
				.ForMember(x => x.phone, x => x.MapFrom(y => y.WorkPhone))
				.ForMember(x => x.role, x => x.UseValue( "staff"));

			// Map an employee into a CreateUserRequestV2
			CreateMap<Data.IEmployee, ServiceModel.CreateUserRequestV2>()
				.ForMember(x => x.country, x => x.Ignore())
				.ForMember(x => x.email, x => x.MapFrom(y => y.PortalEmailAddress))
				.ForMember(x => x.password, x => x.MapFrom(y => y.PortalPassword))
				.ForMember(x => x.name, x => x.MapFrom(y => (y.FirstName + " " + y.LastName).Trim()))
				.ForMember(x => x.phone, x => x.MapFrom(y => y.WorkPhone))
				.ForMember(x => x.role, x => x.UseValue("staff"));

			// Map a contact into a CreateUserRequest
			CreateMap<Data.IContact, ServiceModel.CreateUserRequest>()
				.ForMember(x => x.id, x => x.MapFrom(y => y.PortalUserID))
				.ForMember(x => x.email, x => x.MapFrom(y => y.EmailAddress))
				.ForMember(x => x.name, x => x.MapFrom(y => (!String.IsNullOrWhiteSpace(y.PrintAs)) ? y.PrintAs : y.CompanyName))
				.ForMember(x => x.phone, x => x.MapFrom(y => y.MainPhone))
				.ForMember(x => x.role, x => x.UseValue("client"))
				.ForMember(x => x.state, x => x.MapFrom(y => cache.GetState(y.State ?? 0)))
				.ForMember(x => x.zip, x => x.MapFrom(y => y.ZipCode))
				.ForMember(x => x.apx_payer_id, x => x.MapFrom(y => y.APXPayerID));

			// Map a contact into a CreateUserRequestV2
			CreateMap<Data.IContact, ServiceModel.CreateUserRequestV2>()
				.ForMember(x => x.id, x => x.MapFrom(y => y.PortalUserID))
				.ForMember(x => x.email, x => x.MapFrom(y => y.EmailAddress))
				.ForMember(x => x.name, x => x.MapFrom(y => (!String.IsNullOrWhiteSpace(y.PrintAs)) ? y.PrintAs : y.CompanyName))
				.ForMember(x => x.phone, x => x.MapFrom(y => y.MainPhone))
				.ForMember(x => x.role, x => x.UseValue("client"))
				.ForMember(x => x.state, x => x.MapFrom(y => cache.GetState(y.State ?? 0)))
				.ForMember(x => x.zip, x => x.MapFrom(y => y.ZipCode))
				.ForMember(x => x.apx_payer_id, x => x.MapFrom(y => y.APXPayerID));


            // Map a contact into an UpdateUserRequest
            CreateMap<Data.IContact, ServiceModel.UpdateUserRequest>()
			  .ForMember(x => x.email, x => x.MapFrom(y => y.EmailAddress))
			  .ForMember(x => x.id, x =>x.MapFrom(y => y.PortalUserID))
			  .ForMember(x => x.name, x => x.MapFrom(y => (!String.IsNullOrWhiteSpace(y.PrintAs)) ? y.PrintAs : y.CompanyName))
			  .ForMember(x => x.phone, x => x.MapFrom(y => y.MainPhone))
			  .ForMember(x => x.state, x => x.MapFrom(y => cache.GetState(y.State ?? 0)))
			  .ForMember(x => x.zip, x => x.MapFrom(y => y.ZipCode))
			  .ForMember(x => x.apx_payer_id, x => x.MapFrom(y => y.APXPayerID))
			  .ForMember(x => x.overwrite, x => x.Ignore());

			// Map an employee into an UpdateUserRequest
			CreateMap<Data.IEmployee, ServiceModel.UpdateUserRequest>()
				.ForMember(x => x.id, x => x.MapFrom(y => y.PortalID))
				.ForMember(x => x.country, x => x.Ignore())
				.ForMember(x => x.email, x => x.MapFrom(y => y.PortalEmailAddress))
				.ForMember(x => x.name, x => x.MapFrom(y => (y.FirstName + " " + y.LastName).Trim()))
				.ForMember(x => x.phone, x => x.MapFrom(y => y.WorkPhone))
				.ForMember(x => x.overwrite, x => x.Ignore());

			// Map a schedule into an UpdateScheduleRequestRequest
			CreateMap<Data.ISchedule, ServiceModel.UpdateScheduleRequestRequest>()
				.ForMember(x => x.id, x => x.MapFrom(y => y.PortalRequestID))
				.ForMember(x => x.confirmed, x => x.MapFrom(y => y.Confirmed))
				.ForMember(x => x.subject, x => x.MapFrom(y => y.DisplayAs))
				.ForMember(x => x.start, x => x.MapFrom(y => y.ScheduleBegin.ToInstant().ToUnixTimestamp()))
				.ForMember(x => x.duration, x => x.MapFrom(y => (int)y.ScheduleEnd.Subtract(y.ScheduleBegin).TotalMinutes));

			// Map a schedule into an CreateScheduleRequestRequest
			CreateMap<Data.ISchedule, ServiceModel.CreateScheduleRequestRequest>()
				.ForMember(x => x.duration, x => x.MapFrom(y => (int)y.ScheduleEnd.Subtract(y.ScheduleBegin).TotalMinutes))
				.ForMember(x => x.start, x => x.MapFrom(y => y.ScheduleBegin.ToInstant().ToUnixTimestamp()))
				.ForMember(x => x.subject, x => x.MapFrom(y => y.DisplayAs))
				.ForMember(x => x.user_id, x => x.Ignore());

			// Map a schedule into a DeleteScheduleRequestRequest
			CreateMap<Data.ISchedule, ServiceModel.DeleteScheduleRequestRequest>()
				.ForMember(x => x.id, x => x.MapFrom(y => y.PortalRequestID));
		}
	}
}

/*
 * Reads, creates, updates and deletes schedule rows as appointment models, with reads limited to
 * schedules whose contact is current and belongs to a given company. Each public operation opens
 * its own schedule repository from the factory and disposes it when it finishes. Contact lookups
 * use a separate contact repository. Before a create or update, the model's contact external id is
 * resolved to an internal contact id. After a read or create, the contact external id and work
 * code are filled back into the model. The constructor registers schedule columns with the
 * optimization profile, and three of the four repository reads pass that profile.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using LinqLayer;
using Nancy;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.Contacts;
using OTAPI.Module.Services.WorkCode;
using AlneBex.Client.OData;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.DAL.Repositories.DbContext;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode;

namespace OTAPI.Module.Services.Appointment
{
    public class AppointmentService : IAppointmentService
    {
        private readonly IMappingEngine _mapper;
        private readonly Func<IScheduleRepository> _scheduleRepositoryFactory;
        private readonly Func<IContactRepository> _contactRepositoryFactory;
        private readonly Func<IDbContext> _dbFactory;
        private readonly IContactService _contactService;
        private readonly IWorkCodeService _workCodeService;
        /// <summary>
        /// Set once in the constructor and handed to repository reads; DeleteAppointment passes
        /// null instead.
        /// </summary>
        private IOptimizationProfile _optimization;

        public AppointmentService(
            IMappingEngine mapper,
            Func<IScheduleRepository> scheduleRespositoryFactory,
            Func<IContactRepository> contactRespositoryFactory,
            Func<IDbContext> dbFactory,
            IContactService contactService,
            IWorkCodeService workCodeService,
            IOptimizationProfile optimization
            )
        {
            _mapper = mapper;
            _scheduleRepositoryFactory = scheduleRespositoryFactory;
            _contactRepositoryFactory = contactRespositoryFactory;
            _dbFactory = dbFactory;
            _contactService = contactService;
            _workCodeService = workCodeService;
            _optimization = optimization;
            // Registers these tblSchedule columns with the profile when the service is built;
            // every read below that passes _optimization works with this list.
            _optimization.Optimize<tblSchedule>(
                x => x.fldScheduleID,
                x => x.fldScheduleContactID,
                x => x.fldScheduleEmployeeID,
                x => x.fldWorkCodeID,
                x => x.fldSchedulePhoneNumber,
                x => x.fldScheduleBegin,
                x => x.fldScheduleEnd,
                x => x.fldScheduleTypeID,
                x => x.fldDisplayAs,
                x => x.fldScheduleNotes,
                x => x.fldLocation,
                x => x.fldScheduleReminderOn,
                x => x.fldScheduleReminderValue,
                x => x.fldScheduleReminderUnit,
                x => x.fldSchedulePopup,
                x => x.fldSchedulePopupValue,
                x => x.fldSchedulePopupUnit,
                x => x.fldScheduleCompleted,
                x => x.fldScheduleCompletedStaffID,
                x => x.fldScheduleCompletedDate,
                x => x.fldScheduleCancelled,
                x => x.fldCancelledby,
                x => x.fldCancelledDate,
                x => x.fldModifiedDate,
                x => x.fldCreatedDate);
        }

        public IList<AppointmentModel> GetAppointments(NancyContext context)
        {
            using (var schedulingRep = _scheduleRepositoryFactory())
            {
                // The correlated Any keeps a schedule only if its contact is current and its
                // company id matches the caller's; the request's query options are then applied on
                // top of that filter.
                var appointmentModels = _mapper.Map<List<AppointmentModel>>(schedulingRep.Get(
                    x => x.tblSchedules
                        .Where(y => x.tblContacts.Any(z => z.fldContactID == y.fldScheduleContactID && z.fldCurrent && z.fldCompanyID == context.CurrentUser.GetCompanyId())),
                    query => query.ApplyQuery(context),
                    _optimization));
                // Returning early skips loading every contact and work code when nothing matched.
                if (appointmentModels.Count == 0)
                {
                    return appointmentModels;
                }

                return IncludeAdditionalPropertiesForAppointments(context, appointmentModels);
            }
        }

        public void UpdateAppointment(int appointmentId, AppointmentModel appointmentDetails)
        {
            using (var schedulingRep = _scheduleRepositoryFactory())
            {
                // Looks up the single row by schedule id; FirstOrDefault yields null when no row
                // has that id.
                var appointment = schedulingRep.Get(x => x.tblSchedules.Where(y => y.fldScheduleID == appointmentId), null, _optimization)
                    .FirstOrDefault();

                if (appointment == null)
                {
                    throw new ArgumentException(string.Format("Error updating appointment. AppointmentId {0} is not found.", appointmentId));
                }
                
                // Replaces ContactExtId with the internal ContactId before mapping, so the saved
                // row points at the resolved contact; an unknown contact throws and nothing is
                // saved.
                appointmentDetails = SetInternalIdsForAppointment(appointmentDetails);

                _mapper.Map(appointmentDetails, appointment);

                // All-day appointments get begin and end both set from ScheduleBegin, so the
                // mapped end value is overwritten.
                if (appointment.IsAllDay)
                {
                    appointment.SetBeginEndTime(appointment.ScheduleBegin, appointment.ScheduleBegin, true);
                }
                // ModifiedDate is nullable and must be supplied, since .Value throws
                // InvalidOperationException when it is null.
                appointment._otApiModifedDate = appointmentDetails.ModifiedDate.Value;
                // The employee list is assigned only when it has at least one id; a null or empty
                // list leaves AssociatedEmployees as the mapping left it.
                if (appointmentDetails.AssociatedEmployeeIds != null && appointmentDetails.AssociatedEmployeeIds.Count > 0)
                {
                    appointment.AssociatedEmployees = appointmentDetails.AssociatedEmployeeIds;
                }
                schedulingRep.Save(appointment);
            }
        }

        public AppointmentModel CreateAppointment(AppointmentModel appointmentDetails)
        {
            using (var schedulingRep = _scheduleRepositoryFactory())
            {
                // Resolving the contact first means a missing contact throws before any row is
                // created.
                appointmentDetails = SetInternalIdsForAppointment(appointmentDetails);
                var appointment = schedulingRep.Create();
                _mapper.Map(appointmentDetails, appointment);
                if (appointmentDetails.AssociatedEmployeeIds != null && appointmentDetails.AssociatedEmployeeIds.Count > 0)
                {
                    appointment.AssociatedEmployees = appointmentDetails.AssociatedEmployeeIds;
                }

                if (appointment.IsAllDay)
                {
                    appointment.SetBeginEndTime(appointment.ScheduleBegin, appointment.ScheduleBegin, true);
                }
                // Both stamps take CreatedDate, so a new row starts with equal created and
                // modified dates and falls inside any delta window that contains that moment.
                appointment._otApiCreatedDate = appointmentDetails.CreatedDate;
                appointment._otApiModifedDate = appointmentDetails.CreatedDate;
                schedulingRep.Save();
                // Maps the saved entity back to a model and enriches it, passing a null context
                // that is forwarded to GetWorkCodes.
                var appointmentModel = _mapper.Map<AppointmentModel>(appointment);
                return IncludeAdditionalPropertiesForAppointment(null, appointmentModel);
            }
        }

        public void DeleteAppointment(int appointmentId)
        {
            using (var schedulingRep = _scheduleRepositoryFactory())
            {
                // Passes null for both the query and the optimization profile.
                var appointment = schedulingRep
                    .Get(x => x.tblSchedules.Where(y => y.fldScheduleID == appointmentId), null, null)
                    .FirstOrDefault();

                if (appointment == null)
                {
                    throw new ArgumentException(string.Format("Error deleting appointment. Appointment with externalId {0} is not found", appointmentId));
                }

                schedulingRep.Delete(appointment);
            }
        }

        /// <summary>
        /// Mutates the given model and returns the same instance; throws ArgumentException when no
        /// contact has the external id.
        /// </summary>
        private AppointmentModel SetInternalIdsForAppointment(AppointmentModel appointmentDetails)
        {
            using (var contactsRep = _contactRepositoryFactory())
            {
                var contact = _contactService.GetContactFromRepositoryByExtId(contactsRep, appointmentDetails.ContactExtId);

                if (contact == null)
                {
                    throw new ArgumentException(string.Format("Error saving appointment. Appointment externalId {0} is not found.", appointmentDetails.ContactExtId));
                }

                appointmentDetails.ContactId = contact.ContactID;

                return appointmentDetails;
            }
        }

        /// <summary>
        /// Enriches one appointment with one contact lookup by internal id. It derives ContactExtId
        /// from that contact's id, copies the company name into FileAs, and matches WorkCode
        /// against the full work code list, leaving it null when no id matches.
        /// </summary>
        public AppointmentModel IncludeAdditionalPropertiesForAppointment(NancyContext context, AppointmentModel appointment)
        {
            using (var contactsRep = _contactRepositoryFactory())
            {
                var contact = _contactService.GetContactFromRepositoryById(contactsRep, appointment.ContactId);

                if (contact == null)
                {
                    throw new ArgumentException(string.Format("Error getting appointment. Associated contact for appointmentId {0} is not found", appointment.Id));
                }

                appointment.ContactExtId = contact.ContactID.GetContactExtID(ExtensionMethods.ExtIDType.CONTACT);

                appointment.FileAs = contact.CompanyName;
                var workCodes = _workCodeService.GetWorkCodes(context);
                appointment.WorkCode = workCodes.FirstOrDefault(y => y.Id == appointment.WorkCodeId);
                return appointment;
            }
        }

        /// <summary>
        /// Loads contacts and work codes once for the whole list and matches each appointment in
        /// memory. An unmatched contact or work code leaves ContactExtId or WorkCode null. Unlike
        /// the single-item version, FileAs is not set.
        /// </summary>
        private IList<AppointmentModel> IncludeAdditionalPropertiesForAppointments(NancyContext context, List<AppointmentModel> appointments)
        {
            var appointmentsDetails = _mapper.Map<IList<ContactModel>>(_contactService.GetContacts(context));
            var workCodes = _workCodeService.GetWorkCodes(context);
            foreach (var appointment in appointments)
            {
                appointment.ContactExtId = appointmentsDetails.Where(x => x.Id == appointment.ContactId).Select(x => x.ExternalIdentifier)
                        .FirstOrDefault();
                appointment.WorkCode = workCodes.Where(x => x.Id == appointment.WorkCodeId).FirstOrDefault();
            }

            return appointments;
        }

        /// <summary>
        /// Returns schedules of current contacts in the company whose modified or created date lies
        /// in the inclusive window. Because &amp;&amp; binds tighter than ||, a row created before
        /// the window but modified inside it is still included. The caller owns and disposes the
        /// repository.
        /// </summary>
        public IList<Schedule> GetDeltaAppointmentsFromRepository(IScheduleRepository scheduleRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
        {
            return scheduleRepository.Get(
                    x => x.tblSchedules.Where(y => x.tblContacts.Any(z => z.fldContactID == y.fldScheduleContactID && z.fldCurrent && z.fldCompanyID == companyId))
                       .Where(y => y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate ||
                        y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate),
                    null,
                    _optimization);
        }
    }
}

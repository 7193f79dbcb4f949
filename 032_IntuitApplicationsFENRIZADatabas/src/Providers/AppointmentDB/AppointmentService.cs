/*
 * Stores and reads appointments, each made of an Appointment row and an AppointmentDetail row that
 * share one key, plus optional RecurringDetail rows that group a series. Writes and deletes open a
 * fresh AppointmentDbUnitOfWork on the injected appointment repository's SqliteDB connection and
 * go through that unit's repositories. Reads query the injected repositories directly. Entities
 * and DTOs are converted with AutoMapper, and the detail part is always mapped separately and
 * attached to the appointment DTO.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.AppointmentDB
{
    /// <summary>
    /// Appointments are persisted as a pair: the Appointment entity and an AppointmentDetail whose
    /// key equals the appointment's key, optionally linked to a RecurringDetail through
    /// RecurringDetailID.
    /// </summary>
    public class AppointmentService : IAppointmentService
    {
        /// <summary>
        /// Besides reads, this repository supplies the SqliteDB handle from which every write
        /// method builds its unit of work.
        /// </summary>
        private IAppointmentRepository _appointmentRepository;
        private IAppointmentDetailRepository _appointmentDetailRepository;
        private IRecurringDetailRepository _recurringDetailRepository;
        /// <summary>
        /// The three repositories are stored as given, with no null checks.
        /// </summary>
        public AppointmentService(IAppointmentRepository appointmentRepository, IAppointmentDetailRepository appointmentDetailRepository,
            IRecurringDetailRepository recurringDetailRepository)
        {
            _appointmentRepository = appointmentRepository;
            _appointmentDetailRepository = appointmentDetailRepository;
            _recurringDetailRepository = recurringDetailRepository;
        }

        public AppointmentDto AddAppointment(AppointmentDto appointmentDto)
        {
            // The unit of work is disposed at the end of the block, so the entities returned from
            // it are used only for mapping back to DTOs.
            using (var uw = new AppointmentDbUnitOfWork(_appointmentRepository.SqliteDB))
            {
                Appointment cAppointment = Mapper.Map<Appointment>(appointmentDto);
                AppointmentDetail cAppointmentDetail = Mapper.Map<AppointmentDetail>(appointmentDto.AppointmentDetailDto);

                cAppointment = uw.AppointmentRepository.Add(cAppointment);
                // The detail takes the appointment's key as its own key, which is how the two rows
                // are paired; reads later reach the detail through the appointment's
                // AppointmentDetail navigation.
                cAppointmentDetail.AppointmentDetailID = cAppointment.AppointmentID;
                cAppointmentDetail = uw.AppointmentDetailRepository.Add(cAppointmentDetail);

                uw.SaveChanges();
                
                // The incoming DTO is replaced by a new one mapped from the stored entities, so
                // the caller gets back whatever values the add and save produced rather than its
                // original object.
                appointmentDto = Mapper.Map<AppointmentDto>(cAppointment);
                appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(cAppointmentDetail);
            }
            return appointmentDto;
        }

        public void AddAppointments(List<AppointmentDto> appointmentDtos)
        {
            using (var uw = new AppointmentDbUnitOfWork(_appointmentRepository.SqliteDB))
            {
                // All appointments in the list share one transaction; Commit is reached only after
                // every item has been added and saved, so an exception part way leaves the commit
                // unrun.
                using (var transaction = uw.BeginTransaction())
                {
                    foreach (AppointmentDto appointmentDto in appointmentDtos)
                    {
                        Appointment cAppointment = Mapper.Map<Appointment>(appointmentDto);
                        AppointmentDetail cAppointmentDetail = Mapper.Map<AppointmentDetail>(appointmentDto.AppointmentDetailDto);

                        cAppointment = uw.AppointmentRepository.Add(cAppointment);
                        cAppointmentDetail.AppointmentDetailID = cAppointment.AppointmentID;
                        cAppointmentDetail = uw.AppointmentDetailRepository.Add(cAppointmentDetail);

                        // Saving after each item writes the pair before the next appointment is
                        // mapped.
                        uw.SaveChanges();
                    }
                    transaction.Commit();
                }
            }
        }

        public void AddRecurringAppointment(List<AppointmentDto> appointmentDtos, RecurringDetailDto recurringDetailDto)
        {
            using (var uw = new AppointmentDbUnitOfWork(_appointmentRepository.SqliteDB))
            {
                using (var transaction = uw.BeginTransaction())
                {
                    // The recurring detail is added and saved first so its key can be stamped on
                    // every appointment in the series.
                    RecurringDetail cRecurringDetail = Mapper.Map<RecurringDetail>(recurringDetailDto);
                    
                    cRecurringDetail = uw.RecurringDetailRepository.Add(cRecurringDetail);
                    uw.SaveChanges();

                    // The caller's recurringDetailDto is updated in place with the stored key.
                    recurringDetailDto.RecurringDetailID = cRecurringDetail.RecurringDetailID;

                    // ToArray copies the list's references, so the loop walks a snapshot, yet
                    // changes to each DTO still reach the caller's objects.
                    foreach (AppointmentDto appointmentDto in appointmentDtos.ToArray())
                    {
                        Appointment cAppointment = Mapper.Map<Appointment>(appointmentDto);
                        AppointmentDetail cAppointmentDetail = Mapper.Map<AppointmentDetail>(appointmentDto.AppointmentDetailDto);

                        cAppointment.RecurringDetailID = cRecurringDetail.RecurringDetailID;

                        cAppointment = uw.AppointmentRepository.Add(cAppointment);
                        cAppointmentDetail.AppointmentDetailID = cAppointment.AppointmentID;
                        cAppointmentDetail = uw.AppointmentDetailRepository.Add(cAppointmentDetail);
                        uw.SaveChanges();

                        // Each input DTO receives its new appointment ID and a freshly mapped
                        // detail DTO, so after the call the caller's list reflects the stored
                        // series.
                        appointmentDto.AppointmentID = cAppointment.AppointmentID;
                        appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(cAppointmentDetail);
                    }
                    transaction.Commit();
                }
            }
        }

        public void DeleteAppointment(int appointmentID)
        {
            using (var uw = new AppointmentDbUnitOfWork(_appointmentRepository.SqliteDB))
            {
                // Details are removed before the appointment, matched through their Appointment
                // navigation, then both deletions are saved together.
                uw.AppointmentDetailRepository.Delete(a => a.Appointment.AppointmentID == appointmentID);
                uw.AppointmentRepository.Delete(a => a.AppointmentID == appointmentID);
                uw.SaveChanges();
            }
        }

        public void DeleteRecurringAppointment(int recurringDetailID)
        {
            using (var uw = new AppointmentDbUnitOfWork(_appointmentRepository.SqliteDB))
            {
                // Order matters here: details of every appointment in the series go first, then
                // the appointments, and finally the RecurringDetail row they all point to.
                uw.AppointmentDetailRepository.DeleteRange(a => a.Appointment.RecurringDetailID == recurringDetailID);
                uw.AppointmentRepository.DeleteRange(a => a.RecurringDetailID == recurringDetailID);
                uw.RecurringDetailRepository.Delete(a => a.RecurringDetailID == recurringDetailID);
                uw.SaveChanges();
            }
        }

        public void DeleteOldAppointments()
        {
            using (var uw = new AppointmentDbUnitOfWork(_appointmentRepository.SqliteDB))
            {
                // A null filter is passed to each DeleteRange, in the same child-to-parent order:
                // details, appointments, then recurring details, with one save at the end.
                uw.AppointmentDetailRepository.DeleteRange(null);
                uw.AppointmentRepository.DeleteRange(null);
                uw.RecurringDetailRepository.DeleteRange(null);
                uw.SaveChanges();
            }
        }

        public List<AppointmentDto> GetAllAppointments()
        {
            // The detail is included so the mapping helper can fill AppointmentDetailDto for each
            // result.
            List<Appointment> appointments = _appointmentRepository.GetAll(a => a.Include(i => i.AppointmentDetail)).ToList();
            if (appointments == null)
            {
                return null;
            }

            List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
            MapAppointmentsToAppointmentDtos(appointments, appointmentDtos);
            return appointmentDtos;
        }

        public List<AppointmentDto> GetAllAppointmentsByDateRange(DateTime startDate, DateTime endDate)
        {
            // The range test is delegated to AppointmentDbContext.IsDateInRange, applied to each
            // appointment's detail date and time.
            List<Appointment> appointments = _appointmentRepository.GetAll(a => a.Include(i => i.AppointmentDetail).Where(w => AppointmentDbContext.IsDateInRange(startDate, endDate, w.AppointmentDetail.AppointmentDateTime))).ToList();
            if (appointments == null)
            {
                return null;
            }

            List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
            MapAppointmentsToAppointmentDtos(appointments, appointmentDtos);
            return appointmentDtos;
        }

        public AppointmentDto GetAppointmentByID(int appointmentID)
        {
            Appointment appointment = _appointmentRepository.SingleOrDefault(a => a.Include(i => i.AppointmentDetail).Where(w => w.AppointmentID == appointmentID));
            if (appointment == null)
            {
                return null;
            }

            // Only the single matched appointment is mapped; null is returned above when no
            // appointment has the ID.
            AppointmentDto appointmentDto = Mapper.Map<AppointmentDto>(appointment);
            appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(appointment.AppointmentDetail);
            return appointmentDto;
        }

        public List<AppointmentCacheDto> GetAppointmentCache()
        {
            // The projection builds lightweight cache entries with date and time, ID, location and
            // preparer only; ClientID is not set here.
            return _appointmentRepository.GetAll<AppointmentCacheDto>(
                x => x.Select(
                    a => new AppointmentCacheDto()
                    {
                        AppointmentDateTime = a.AppointmentDetail.AppointmentDateTime,
                        AppointmentID = a.AppointmentID,
                        AppointmentLocation = a.AppointmentDetail.AppointmentLocation,
                        AppointmentPreparerID = a.PreparerID
                    })).ToList();
        }

        public DateTime GetAppointmentDateTimeByID(int appointmentID)
        {
            // No Include is passed, so the date is read from the AppointmentDetail navigation as
            // loaded by the repository; default(DateTime) is returned when no appointment has the
            // ID.
            Appointment appointment = _appointmentRepository.SingleOrDefault(a => a.AppointmentID == appointmentID);
            if (appointment == null)
            {
                return default;
            }
            return appointment.AppointmentDetail.AppointmentDateTime;
        }

        public List<AppointmentDto> GetAppointmentsByClientIDAndTaxModule(string clientID, int taxModule)
        {
            // Results are ordered by appointment date and time, earliest first.
            List<Appointment> appointments = _appointmentRepository.GetAll(x => x.Include(a => a.AppointmentDetail).Where(a => a.ClientID == clientID && a.TaxModule == taxModule).OrderBy(a => a.AppointmentDetail.AppointmentDateTime)).ToList();
            if (appointments == null)
            {
                return null;
            }

            List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
            MapAppointmentsToAppointmentDtos(appointments, appointmentDtos);
            return appointmentDtos;
        }

        public List<AppointmentDto> GetAppointmentsByDateRangeAndPreparerID(DateTime startDate, DateTime endDate, int preparerID)
        {
            List<Appointment> appointments = _appointmentRepository.GetAll(x => x.Include(a => a.AppointmentDetail).Where(a => AppointmentDbContext.IsDateInRange(startDate, endDate, a.AppointmentDetail.AppointmentDateTime) && a.PreparerID == preparerID)).ToList();
            if (appointments == null)
            {
                return null;
            }

            List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
            MapAppointmentsToAppointmentDtos(appointments, appointmentDtos);
            return appointmentDtos;
        }

        public List<AppointmentDto> GetAppointmentsByDateRangeAndPreparerIDs(DateTime startDate, DateTime endDate, List<int> preparerIDs)
        {
            // preparerIDs.Contains filters on any preparer in the list; an empty list matches no
            // appointment.
            List<Appointment> appointments = _appointmentRepository.GetAll(x => x.Include(a => a.AppointmentDetail).Where(a => AppointmentDbContext.IsDateInRange(startDate, endDate, a.AppointmentDetail.AppointmentDateTime) && preparerIDs.Contains(a.PreparerID))).ToList();
            if (appointments == null)
            {
                return null;
            }

            List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
            MapAppointmentsToAppointmentDtos(appointments, appointmentDtos);
            return appointmentDtos;
        }

        public List<AppointmentDto> GetAppointmentsByPreparerID(int preparerID)
        {
            List<Appointment> appointments = _appointmentRepository.GetAll(x => x.Include(a => a.AppointmentDetail).Where(a => a.PreparerID == preparerID)).ToList();
            if (appointments == null)
            {
                return null;
            }

            List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
            MapAppointmentsToAppointmentDtos(appointments, appointmentDtos);
            return appointmentDtos;
        }

        public List<AppointmentDto> GetAppointmentsByPreparerIDs(List<int> preparerIDs)
        {
            List<Appointment> appointments = _appointmentRepository.GetAll(x => x.Include(a => a.AppointmentDetail).Where(a => preparerIDs.Contains(a.PreparerID))).ToList();
            if (appointments == null)
            {
                return null;
            }

            List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
            MapAppointmentsToAppointmentDtos(appointments, appointmentDtos);
            return appointmentDtos;
        }

        /// <summary>
        /// Returns string.Empty, not null, when no appointment has the ID.
        /// </summary>
        public string GetAppointmentLocationByID(int appointmentID)
        {
            Appointment appointments = _appointmentRepository.SingleOrDefault(x => x.Include(a => a.AppointmentDetail).Where(a => a.AppointmentID == appointmentID));
            if (appointments == null)
            {
                return string.Empty;
            }
            return appointments.AppointmentDetail.AppointmentLocation;
        }

        public List<string> GetAppointmentLocations()
        {
            // Distinct locations are taken from the detail table and empty or null ones are
            // dropped, so the result holds each non-empty location once.
            return _appointmentDetailRepository.GetAll(x => x.Select(a => a.AppointmentLocation).Distinct().Where(location => !string.IsNullOrEmpty(location))).Cast<string>().ToList();
        }

        /// <summary>
        /// Returns -1 as the not-found value.
        /// </summary>
        public int GetAppointmentPreparerByID(int appointmentID)
        {
            Appointment appointment = _appointmentRepository.SingleOrDefault(a => a.AppointmentID == appointmentID);
            if (appointment == null)
            {
                return -1;
            }
            return appointment.PreparerID;
        }

        public int GetSoonestAppointmentIDByClientIDAndTaxModule(string clientID, int taxModule)
        {
            // Only appointments strictly later than the current local time count as upcoming.
            DateTime dateNow = (DateTime.Now).ToLocalTime();

            // The query is filtered to this client and tax module and ordered earliest first
            // before being handed to the repository; -1 is returned when it yields nothing.
            AppointmentDetail appointment = _appointmentDetailRepository.SingleOrDefault(x => x.Include(a => a.Appointment).Where(a => a.Appointment.ClientID == clientID && a.Appointment.TaxModule == taxModule && a.AppointmentDateTime > dateNow).OrderBy(a => a.AppointmentDateTime));
            if (appointment == null)
            {
                return -1;
            }
            return appointment.Appointment.AppointmentID;
        }

        /// <summary>
        /// Returns one entry per client: that client's earliest future appointment in the given tax
        /// module.
        /// </summary>
        public List<AppointmentCacheDto> GetAllSoonestAppointmentsByTaxModule(int taxModule)
        {
            DateTime localDateTime = (DateTime.Now).ToLocalTime();

            // Filtering and projection run in the query, then ToList materialises it and sorting
            // and grouping run in memory. Entries are ordered by client, then by date, and
            // grouping keeps that order inside each group, so First is the soonest. For example, a
            // client with future appointments at 10:00 and 09:00 tomorrow yields only the 09:00
            // entry.
            return (from a in _appointmentDetailRepository.GetAll(x => x.Where(a => a.AppointmentDateTime > localDateTime && a.Appointment.TaxModule == taxModule).Select(a => new AppointmentCacheDto()
                                                                                {
                                                                                    ClientID = a.Appointment.ClientID,
                                                                                    AppointmentID = a.Appointment.AppointmentID,
                                                                                    AppointmentDateTime = a.AppointmentDateTime,
                                                                                    AppointmentLocation = a.AppointmentLocation,
                                                                                    AppointmentPreparerID = a.Appointment.PreparerID
                                                                                })).ToList().OrderBy(a => a.ClientID).ThenBy(a => a.AppointmentDateTime)
                    group a by a.ClientID into g
                    select g.First()).ToList();

        }

        /// <summary>
        /// Determines if a given date has any appointment.  Used by the calendar control to display
        /// bold text for days that have one or more appointments.
        /// </summary>
        public bool HasDateAnyAppointment(DateTime dateTime)
        {
            // Only the calendar date is compared, since both sides use Date, so an appointment at
            // 14:30 matches any dateTime on that same day. The result is false only when the
            // repository returns null.
            if (_appointmentRepository.SingleOrDefault(a => a.AppointmentDetail.AppointmentDateTime.Date == dateTime.Date) == null)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Determines if a given date has any appointments for specified preparer.  Used by the calendar control to display
        /// bold text for days that have one or more appointments.
        /// </summary>
        public bool HasDateAnyAppointmentByPreparerID(DateTime dateTime, int preparerID)
        {
            // Same date-only test as HasDateAnyAppointment, further limited to one preparer.
            if (_appointmentRepository.SingleOrDefault(a => a.AppointmentDetail.AppointmentDateTime.Date == dateTime.Date && a.PreparerID == preparerID) == null)
            {
                return false;
            }
            return true;
        }

        public void UpdateAppointment(AppointmentDto appointmentDto)
        {
            using (var uw = new AppointmentDbUnitOfWork(_appointmentRepository.SqliteDB))
            {
                // GenerateQueryable with null arguments provides the base query, and the detail is
                // included so its key can be read below. The appointment must exist: there is no
                // null check, so an unknown ID throws on the first assignment.
                Appointment appointment = uw.AppointmentRepository.GenerateQueryable(null, null).Include(a => a.AppointmentDetail).SingleOrDefault(a => a.AppointmentID == appointmentDto.AppointmentID);

                // Only these listed fields are copied; the appointment's key and any field not
                // named here keep their stored values.
                appointment.ClientID = appointmentDto.ClientID;
                appointment.ClientName = appointmentDto.ClientName;
                appointment.ClientPhone = appointmentDto.ClientPhone;
                appointment.IsClientInDB = appointmentDto.IsClientInDB;
                appointment.PreparerID = appointmentDto.PreparerID;
                appointment.TaxModule = appointmentDto.TaxModule;
                appointment.IsRecurring = appointmentDto.IsRecurring;
                appointment.RecurringDetailID = appointmentDto.RecurringDetailID;
                uw.AppointmentRepository.Update(appointment);

                // The detail is fetched again by its key through the detail repository and then
                // updated field by field, rather than being edited through the navigation
                // property.
                int appointmentDetailID = appointment.AppointmentDetail.AppointmentDetailID;
                AppointmentDetail appointmentDetail = uw.AppointmentDetailRepository.SingleOrDefault(a => a.AppointmentDetailID == appointmentDetailID);

                appointmentDetail.AppointmentContact = appointmentDto.AppointmentDetailDto.AppointmentContact;
                appointmentDetail.AppointmentDateTime = appointmentDto.AppointmentDetailDto.AppointmentDateTime;
                appointmentDetail.AppointmentDuration = appointmentDto.AppointmentDetailDto.AppointmentDuration;
                appointmentDetail.AppointmentLocation = appointmentDto.AppointmentDetailDto.AppointmentLocation;
                appointmentDetail.AppointmentType = appointmentDto.AppointmentDetailDto.AppointmentType;
                appointmentDetail.Comment = appointmentDto.AppointmentDetailDto.Comment;
                uw.AppointmentDetailRepository.Update(appointmentDetail);

                // One save writes both the appointment and detail updates.
                uw.SaveChanges();
            }
        }

        /// <summary>
        /// Determines if any old appointments exists.
        /// </summary>
        public bool HasAnyOldAppointment()
        {
            // Returns true when either the appointment table or the recurring detail table holds
            // at least one row; recurring details are checked as well, so a series row with no
            // appointments still counts.
            if (_appointmentRepository.Count() > 0)
            {
                return true;
            }

            if (_recurringDetailRepository.Count() > 0)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Appends to the list the caller passes in, keeping the input order. The appointment and
        /// its included detail are mapped separately, and the detail DTO is attached to the
        /// appointment DTO.
        /// </summary>
        private void MapAppointmentsToAppointmentDtos(List<Appointment> appointments, List<AppointmentDto> appointmentDtos)
        {
            foreach (var appoinment in appointments)
            {
                AppointmentDto appointmentDto = Mapper.Map<AppointmentDto>(appoinment);
                appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(appoinment.AppointmentDetail);
                appointmentDtos.Add(appointmentDto);
            }
        }
    }
}

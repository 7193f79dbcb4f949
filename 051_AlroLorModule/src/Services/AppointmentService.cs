/*
 * Keeps schedule rows in a relational store in step with Exchange calendar data: it reads,
 * creates, updates and deletes single appointment rows, and builds or refreshes recurring series
 * from an Exchange master appointment and its exceptions. Every public method opens its own
 * repository through the injected factory, disposes it at the end, and logs any failure at Debug
 * before throwing the caught exception again. The series methods are built from the single-row
 * ones: each new occurrence is made by CreateAppointment, filled by UpdateAppointment from
 * Exchange or series data, read back with GetAppointment, placed in the recurrence model to get
 * its date, and saved again. The column list for schedule rows is registered once on the shared
 * optimization profile in the constructor and passed to every Get call. A new series needs
 * CreateRepeatRecord first, because that record is handed to CreateRepeatingOTAppointments, which
 * tags each occurrence with its ID.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Collections.Generic;
using AlroLor.Module.Models;
using LinqLayer;
using AlneBex.DAL.Repositories;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Data_Classes;
using AutoMapper;
using Common.Logging;
using AlneBex.DAL.Optimizations;

namespace AlroLor.Module.Services
{
    /// <summary>
    /// Callers pass predicates over Schedule as plain delegates, so filtering runs on the rows Get
    /// returns rather than inside the repository query.
    /// </summary>
    public class AppointmentService : IAppointmentService
    {
        private readonly ILog _logger;
        private readonly IMappingEngine _mapper;
        /// <summary>
        /// Yields a fresh repository for each operation; no method shares one, so a nested call
        /// such as CreateAppointment inside a series loop works through its own instance.
        /// </summary>
        private readonly Func<IScheduleRepository> _appointmentFactory;
        /// <summary>
        /// Passed to every Get call below and never replaced after construction, so the columns
        /// registered in the constructor apply to all reads.
        /// </summary>
        private IOptimizationProfile _optimization { get; set; }

        public AppointmentService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, Func<IScheduleRepository> appointmentFactory, IOptimizationProfile optimization)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _mapper = mapper;
            _appointmentFactory = appointmentFactory;
            _optimization = optimization;

            // Registers this list of tblSchedule columns on the profile once, at construction,
            // before any method can call Get with it.
            _optimization.Optimize<tblSchedule>(
                new Expression<Func<tblSchedule, object>>[]
                {
                    m => m.fldScheduleID, m => m.fldScheduleContactID, m => m.fldScheduleDurationHr, m => m.fldScheduleDurationMin,
                    m => m.fldScheduleAllDay, m => m.fldSchedulePopup, m => m.fldSchedulePopupUnit, m => m.fldSchedulePopupValue, m => m.fldPriority,
                    m => m.fldScheduleBegin, m => m.fldScheduleEnd, m => m.fldModifiedDate, m => m.fldScheduleNotes, m => m.fldDisplayAs,
                    m => m.fldScheduleConfirmed, m => m.fldScheduleCancelled, m => m.fldScheduleCompleted, m => m.fldLocation
                }
            );
        }

        /// <summary>
        /// A null predicate selects every row. The two OrderBy calls do not combine: the second
        /// re-sorts by ScheduleEnd, and because LINQ ordering is stable, rows with equal ends keep
        /// their ScheduleBegin order. Rows A (9:00–10:00), B (8:00–10:00) and C (9:30–9:45) come
        /// out C, B, A.
        /// </summary>
        public List<AppointmentModel> GetAppointments(Func<Schedule, bool> predicate = null)
        {
            var appointments = new List<AppointmentModel>();

            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    appointments = _mapper.Map<List<AppointmentModel>>(scheduleRepository.Get(db => db.tblSchedules, optimization: _optimization)
                        .Where(predicate ?? (x => true)).OrderBy(x => x.ScheduleBegin).OrderBy(x => x.ScheduleEnd));
                }
            }
            catch (Exception ex)
            {
                // Failures are only logged at Debug here; the same exception object is thrown
                // again for the caller to handle.
                _logger.Debug("[Appointment Service] Failed to get OT appointments. Logging Exception.", ex);
                throw ex;
            }

            return appointments;
        }

        /// <summary>
        /// Returns the mapped first row the predicate accepts; rows are not sorted first, so with
        /// several matches the repository's order decides. The series methods call it with an ID
        /// match to reread a row they have just saved.
        /// </summary>
        public AppointmentModel GetAppointment(Func<Schedule, bool> predicate)
        {
            var appointment = new AppointmentModel();

            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    appointment = _mapper.Map<AppointmentModel>(scheduleRepository.Get(db => db.tblSchedules, optimization: _optimization)
                        .Where(predicate).FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Appointment Service] Failed to get OT appointment. Logging Exception.", ex);
                throw ex;
            }

            return appointment;
        }

        /// <summary>
        /// Inserts a nearly blank row owned by the employee, with creation stamps, maker, contact,
        /// type and employee set, and returns its ScheduleID; callers fill in the rest through
        /// UpdateAppointment.
        /// </summary>
        public int CreateAppointment(EmployeeModel employee, string contactName)
        {
            var appointmentID = 0;

            try
            {
                using (var scheduleRepository = _appointmentFactory())
                using (var eventTypeManager = new EventTypeManager(true))
                {
                    var newAppointment = scheduleRepository.Create();
                    var now = DateTime.Now;
                    // The creation stamp is split: the date column holds today at midnight, and
                    // CreatedTime holds only the time of day on a fixed base date, so 14:05:30
                    // today is stored as that base date at 14:05:30.
                    newAppointment.ScheduleTable.fldCreatedDate = new DateTime(now.Year, now.Month, now.Day);
                    newAppointment.CreatedTime = new DateTime(1899, 12, 30, now.Hour, now.Minute, now.Second);
                    newAppointment.Maker = employee.EmployeeID;
                    // A contact found by name for this employee wins; otherwise the company's
                    // unspecified contact ID is used.
                    newAppointment.ContactID = OMXUtility.FindOTContact(contactName, employee) ?? OMXUtility.FindUnspecifiedID(employee.CompanyID);
                    // A type ID of 0 means the employee has none set, so the first event type the
                    // manager lists is used instead.
                    newAppointment.ScheduleTypeID = employee.ScheduleTypeID == 0 ? (int?)eventTypeManager.FirstOrDefault().EventTypeID : employee.ScheduleTypeID;
                    newAppointment.EmployeeID = employee.EmployeeID;

                    // ScheduleID is read only after Save, and both the log line and the return
                    // value use the ID the saved row carries.
                    scheduleRepository.Save(newAppointment);

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Created appointment with fldScheduleID = {0}.", newAppointment.ScheduleID));
                    appointmentID = newAppointment.ScheduleID;
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Appointment Service] Failed to create new appointment. Logging Exception.", ex);
                throw ex;
            }

            return appointmentID;
        }

        /// <summary>
        /// Creates an empty repeat record through the repository and returns it; UpdateRepeatRecord
        /// fills it from the Exchange master later, inside CreateRepeatingOTAppointments.
        /// </summary>
        public tblScheduleRepeat CreateRepeatRecord()
        {
            tblScheduleRepeat newRepeatRecord = null;

            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    newRepeatRecord = scheduleRepository.CreateRepeatingRecord();

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Created new repeat record with repeat ID = {0}.", newRepeatRecord.fldScheduleRepeatID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Appointment Service] Failed to create new repeat record. Logging Exception.", ex);
                throw ex;
            }

            return newRepeatRecord;
        }

        /// <summary>
        /// Builds a full series. It fills the repeat record from the Exchange master and derives a
        /// recurrence model. It then adds one row per pattern occurrence, skipping dates Exchange
        /// marks as deleted and using an exception's own data where Exchange changed that
        /// occurrence. The returned group wraps the model.
        /// </summary>
        public RepeatingGroup CreateRepeatingOTAppointments(EmployeeModel employee, string contactName, tblScheduleRepeat newRepeatRecord, EWSAppointmentModel ewsMasterAppointment, List<EWSRecurrenceException> ewsExceptions)
        {
            RepeatingGroup otRepeatGroup = null;

            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    _logger.Trace(string.Format("[Appointment Service] Updating OT master appointment."));
                    var otMasterAppointment = _mapper.Map<Schedule>(ewsMasterAppointment);
                    
                    // The repeat record is filled and saved before any occurrence exists, so every
                    // row created below can point at its ID.
                    UpdateRepeatRecord(newRepeatRecord, otMasterAppointment);

                    var otRecurrenceModel = OMXUtility.GetOTRecurrenceModel(ewsMasterAppointment);
                    // Today's date is the reference for how far ahead an endless series is filled.
                    var monthEnd = DateTime.Now.Date;

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Creating the occurences in OT."));

                    // There are two rules. An endless Exchange series keeps adding while the
                    // pattern end lies less than 366 days past today (31 for monthly), and any
                    // series keeps adding while fewer occurrences exist than Exchange reports. A
                    // weekly endless series whose pattern end starts at today grows one week per
                    // pass until its end is 366 or more days out. The loop ends only if
                    // AddOccurrence and AddMissingOccurrence move PatternEnd or Occurrences
                    // forward.
                    while ((!ewsMasterAppointment.Recurrence.HasEnd && ((otRecurrenceModel.RecurrenceType != OMXUtility.RecurrenceType.Monthly && otRecurrenceModel.PatternEnd.Subtract(monthEnd).TotalDays < 366)
                        || (otRecurrenceModel.RecurrenceType == OMXUtility.RecurrenceType.Monthly && otRecurrenceModel.PatternEnd.Subtract(monthEnd).TotalDays < 31)))
                        || otRecurrenceModel.Occurrences < ewsMasterAppointment.NumberOfOccurrences)
                    {
                        // Exceptions are matched to the next pattern date by calendar date alone,
                        // ignoring time; GetNext is evaluated inside the filter for each exception
                        // checked.
                        var ewsOccurrence = ewsExceptions.Where(x => x.OriginalDate.Date == otRecurrenceModel.GetNext().Date).FirstOrDefault();

                        if (ewsOccurrence != null && ewsOccurrence.IsDeleted)
                        {
                            _logger.Trace(string.Format("[OMX] [Appointment Service] The EWS occurence is deleted. Skipping add of new occurence in OT."));
                            // No row is made for a deleted date; the model is told of the gap
                            // through AddMissingOccurrence rather than AddOccurrence.
                            otRecurrenceModel.AddMissingOccurrence();
                        }
                        else
                        {
                            // Each occurrence goes through five steps: create, fill from Exchange,
                            // reread, place in the model, then a final save with dates and series
                            // ID.
                            var newOTID = CreateAppointment(employee, contactName);
                            AppointmentModel newOTAppointment;
                            DateTime occurrenceDateTime;

                            if (ewsOccurrence != null)
                            {
                                _logger.Trace(string.Format("[OMX] [Appointment Service] The EWS occurence was modified. Updating the newly created OT appointment to match this updated exception."));
                                var modifiedEWSAppointment = _mapper.Map<EWSAppointmentModel>(ewsOccurrence.Appointment);

                                UpdateAppointment(newOTID, modifiedEWSAppointment, OMXUtility.AppointmentType.EWSAppointmentModel);
                            }
                            else
                            {
                                _logger.Trace(string.Format("[Appointment Service] No EWS exception detected. Copying the EWS master to the new OT appointment."));
                                UpdateAppointment(newOTID, ewsMasterAppointment, OMXUtility.AppointmentType.EWSAppointmentModel);
                            }

                            // The row is read back so the model and the final save work from the
                            // stored, mapped values rather than the Exchange object.
                            newOTAppointment = GetAppointment(x => x.ScheduleID == newOTID);
                            occurrenceDateTime = otRecurrenceModel.AddOccurrence(newOTAppointment);

                            // Only unmodified occurrences take the pattern's date; a changed
                            // exception keeps the start and end copied from Exchange. With an
                            // occurrence at 09:00 and a Duration of 45, the end becomes 09:45.
                            if (ewsOccurrence == null)
                            {
                                _logger.Trace(string.Format("[Appointment Service] Updating the OT appointment with the proper dates."));
                                newOTAppointment.ScheduleBegin = occurrenceDateTime;
                                newOTAppointment.ScheduleEnd = newOTAppointment.ScheduleBegin.AddMinutes(newOTAppointment.Duration);
                            }

                            _logger.Trace(string.Format("[Appointment Service] Asssociating the appointment to the new OT recurring series."));
                            newOTAppointment.ScheduleRepeatID = newRepeatRecord.fldScheduleRepeatID;
                            // The last save maps the model back onto the row, carrying the new
                            // dates and the repeat ID.
                            UpdateAppointment(newOTID, newOTAppointment, OMXUtility.AppointmentType.OTAppointmentModel);
                        }
                    }

                    // The group wraps the model that now holds every occurrence added above.
                    otRepeatGroup = new RepeatingGroup(otRecurrenceModel);
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Appointment Service] Failed to create new repeat group. Logging Exception.", ex);
                throw ex;
            }

            return otRepeatGroup;
        }

        /// <summary>
        /// Loads the row by ID in a fresh repository and overlays the given object onto it,
        /// choosing the mapping by appointmentType. The object must be of the type that value
        /// names, or the cast throws. A missing row raises ArgumentException, which the catch below
        /// logs and throws again. An appointmentType outside these three cases maps nothing, yet
        /// the row is still saved.
        /// </summary>
        public void UpdateAppointment(int appointmentID, object appointmentDetails, OMXUtility.AppointmentType appointmentType)
        {
            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    var otAppointment = scheduleRepository.Get(db => db.tblSchedules.Where(x => x.fldScheduleID == appointmentID), optimization: _optimization)
                        .FirstOrDefault();

                    if (otAppointment == null)
                    {
                        throw new ArgumentException(string.Format("Error updating appointment. Appointment with id = {0} is not found.", appointmentID));
                    }

                    switch (appointmentType)
                    {
                        case OMXUtility.AppointmentType.OTAppointmentModel:
                            _mapper.Map<AppointmentModel, Schedule>((AppointmentModel)appointmentDetails, otAppointment);
                            break;
                        case OMXUtility.AppointmentType.EWSAppointmentModel:
                            _mapper.Map<EWSAppointmentModel, Schedule>((EWSAppointmentModel)appointmentDetails, otAppointment);
                            break;
                        case OMXUtility.AppointmentType.RepeatAppointmentModel:
                            _mapper.Map<RepeatAppointmentModel, Schedule>((RepeatAppointmentModel)appointmentDetails, otAppointment);
                            break;
                    };

                    scheduleRepository.Save(otAppointment);

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Updated appointment with fldScheduleID = {0}.", appointmentID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Appointment Service] Failed to update appoinntment with ID = {0}. Logging Exception.", appointmentID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// Refreshes an existing series from Exchange in five steps: remap its master, rebuild the
        /// pattern when Exchange changed it, top up an endless series, save every series row, then
        /// apply Exchange exceptions subject to the employee's add and delete settings.
        /// </summary>
        public void UpdateRepeatingGroup(ExchangeService exchangeService, EmployeeModel employee, string contactName, RepeatingGroup otRepeatGroup, EWSAppointmentModel ewsMasterAppointment, List<EWSRecurrenceException> ewsExceptions)
        {
            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    var otRecurrenceModel = otRepeatGroup.RecurrenceModel;

                    // Both modified times are read before the master is remapped, so the
                    // comparisons below use the values held before this sync.
                    var ewsModifiedDate = ewsMasterAppointment.LastModifiedTime;
                    var otModifiedDate = otRepeatGroup.Master.ModifiedAt;

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Updating the OT master appointment."));
                    _mapper.Map(ewsMasterAppointment, otRepeatGroup.Master);
                    otRepeatGroup.Master.Freeze();

                    // The pattern is rechecked only when the Exchange master is newer than the
                    // stored master; otherwise a differing stored pattern is kept.
                    if(ewsMasterAppointment.LastModifiedTime > otModifiedDate)
                    {
                        if(!OMXUtility.IsRecurrenceMatch(otRepeatGroup.RecurrenceModel, ewsMasterAppointment.Recurrence, ewsMasterAppointment.FirstOccurrence, (int)ewsMasterAppointment.Duration.TotalMinutes))
                        {
                            _logger.Trace(string.Format("[OMX] [Appointment Service] The recurrence models for the EWS repeating series and the OT repeating series no longer match. Updating the OT repeating series with the series from Exchange."));
                            // Current events are copied to a list before the definition changes,
                            // then handed to Initialize with the new start and duration.
                            var otModels = otRepeatGroup.Events.ToList();
                            otRecurrenceModel.UpdateDefinition(OMXUtility.GetOTRecurrenceModel(ewsMasterAppointment));

                            // The new start joins the Exchange recurrence start date with the
                            // first occurrence's original time of day, so a first occurrence at
                            // 08:30 puts the series start at 08:30 on that date.
                            var time = ewsMasterAppointment.FirstOccurrence.OriginalStart.TimeOfDay;
                            // The duration is the first occurrence's length in minutes, as
                            // GetOTRecurrenceModel takes it. A value of 1440 is folded to 0.
                            var duration = (int)(ewsMasterAppointment.FirstOccurrence.End - ewsMasterAppointment.FirstOccurrence.Start).Duration().TotalMinutes;
                            // Duration() takes the absolute span, so the minutes are never
                            // negative even if End precedes Start.
                            duration = duration == 1440 ? 0 : duration;

                            otRecurrenceModel.Initialize(ewsMasterAppointment.Recurrence.StartDate.Time(time),
                                duration, otModels);

                            // The group is given the rebuilt model so its view of the series
                            // follows the new pattern.
                            otRepeatGroup.UpdateModel(otRecurrenceModel);
                        }
                    }

                    // Only an endless series is extended here, using the same 366 and 31 day
                    // horizons as at creation; a series with an end is not grown.
                    if (!ewsMasterAppointment.Recurrence.HasEnd)
                    {
                        _logger.Trace(string.Format("[OMX] [Appointment Service] EWS repeating series is infinite. Creating the next couple of instances if necessary."));

                        var monthEnd = DateTime.Now.Date;

                        while ((otRecurrenceModel.RecurrenceType != OMXUtility.RecurrenceType.Monthly && otRecurrenceModel.PatternEnd.Subtract(monthEnd).TotalDays < 366)
                            || (otRecurrenceModel.RecurrenceType == OMXUtility.RecurrenceType.Monthly && otRecurrenceModel.PatternEnd.Subtract(monthEnd).TotalDays < 31))
                        {
                            var newOTID = CreateAppointment(employee, contactName);

                            // New rows copy the stored master through the repeat mapping, not the
                            // Exchange object, so they match what the series now holds.
                            UpdateAppointment(newOTID, otRepeatGroup.Master, OMXUtility.AppointmentType.RepeatAppointmentModel);
                            
                            var newOTAppointment = GetAppointment(x => x.ScheduleID == newOTID);
                            // AddOccurrence supplies the start date; the end follows at the length
                            // mapped from the master.
                            newOTAppointment.ScheduleBegin = otRecurrenceModel.AddOccurrence(newOTAppointment);
                            newOTAppointment.ScheduleEnd = newOTAppointment.ScheduleBegin.AddMinutes(newOTAppointment.Duration);

                            // This second save writes the placed start and end onto the new row.
                            UpdateAppointment(newOTID, newOTAppointment, OMXUtility.AppointmentType.OTAppointmentModel);
                        }
                    }

                    // The series' rows take what its master and pattern now hold (the exceptions below then take their own).
                    foreach (var otEvent in otRecurrenceModel.GetEvents())
                        UpdateAppointment(otEvent.ScheduleID, otEvent, OMXUtility.AppointmentType.OTAppointmentModel);

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Syncing EWS exceptions to OT."));
                    // Exceptions whose original date falls after the pattern end are skipped.
                    foreach (var ewsException in ewsExceptions.Where(x => x.OriginalDate.Date <= otRecurrenceModel.PatternEnd))
                    {
                        if (ewsException.IsDeleted)
                        {
                            // When the stored master is newer than the Exchange master, a deletion
                            // in Exchange does not remove the matching occurrence here.
                            if(ewsModifiedDate < otModifiedDate)
                            {
                                _logger.Trace(string.Format("[OMX] [Appointment Service] The OT repeating series has a greater modified date than the EWS occurence. The OT occurence with start date: {0}, will not be deleted.", ewsException.OriginalDate));
                                continue;
                            }

                            _logger.Trace(string.Format("[OMX] [Appointment Service] EWS occurence is deleted. Checking if we need to delete the matching OT occurrence."));
                            var matchingAppointment = otRecurrenceModel.GetOccurrence(ewsException.OriginalDate);

                            // Deletion needs both a matching occurrence and the employee's delete
                            // setting; the row is removed from the store first, then from the
                            // model.
                            if (matchingAppointment != null && employee.ExchangeDeleteAppointments)
                            {
                                DeleteAppointment(matchingAppointment.ScheduleID);
                                otRecurrenceModel.DeleteOccurrence(ewsException.OriginalDate);
                            }
                        }
                        else
                        {
                            var ewsAppointment = _mapper.Map<EWSAppointmentModel>(ewsException.Appointment);
                            var otOccurrence = otRecurrenceModel.GetOccurrence(ewsException.OriginalDate);

                            // A changed exception with no matching occurrence creates a row only
                            // if the employee allows adds, and the model then records it under the
                            // exception's original date. An existing occurrence is overwritten
                            // from Exchange regardless of that setting, and with neither condition
                            // met nothing happens.
                            if (otOccurrence == null && employee.ExchangeAddAppointments)
                            {
                                _logger.Trace(string.Format("[OMX] [Appointment Service] Matching OT occurrence does not exist for EWS exception. Creating new OT appointment."));

                                var newOTID = CreateAppointment(employee, contactName);
                                UpdateAppointment(newOTID, ewsAppointment, OMXUtility.AppointmentType.EWSAppointmentModel);

                                var newOTAppointment = GetAppointment(x => x.ScheduleID == newOTID);
                                otRecurrenceModel.UpdateOccurrence(ewsException.OriginalDate, newOTAppointment);
                            }
                            else if (otOccurrence != null)
                            {
                                _logger.Trace(string.Format("[OMX] [Appointment Service] Updating matching OT occurrence."));
                                UpdateAppointment(otOccurrence.ScheduleID, ewsAppointment, OMXUtility.AppointmentType.EWSAppointmentModel);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The log names the series by its master's repeat ID.
                _logger.Debug(string.Format("[Appointment Service] Failed to update repeat record with repeat ID = {0}. Logging Exception.", otRepeatGroup.Master.RepeatID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// Copies the master's details onto the repeat record and saves it through its own
        /// repository.
        /// </summary>
        private void UpdateRepeatRecord(tblScheduleRepeat repeat, Schedule otMasterDetails)
        {
            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    _mapper.Map(otMasterDetails, repeat);
                    scheduleRepository.SaveRepeatRecord(repeat);

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Updated repeat record with repeat ID = {0}.", repeat.fldScheduleRepeatID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Appointment Service] Failed to update repeat record with repeat ID = {0}. Logging Exception.", repeat.fldScheduleRepeatID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// The row is looked up by ID first, so a missing row raises ArgumentException, which is
        /// logged and thrown again, instead of passing null to Delete.
        /// </summary>
        public void DeleteAppointment(int scheduleID)
        {
            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    var otAppointment = scheduleRepository.Get(db => db.tblSchedules.Where(x => x.fldScheduleID == scheduleID), optimization: _optimization).FirstOrDefault();

                    if (otAppointment == null)
                    {
                        throw new ArgumentException(string.Format("Error deleting appointment. Appointment with ID {0} is not found.", scheduleID));
                    }

                    scheduleRepository.Delete(otAppointment);

                    _logger.Trace(string.Format("[OMX] [Appointment Service] Deleted appointment with fldScheduleID = {0}.", scheduleID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Appointment Service] Failed to delete appointment with ID = {0}. Logging Exception.", scheduleID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// Removes the series rows by repeat ID in one repository call; unlike DeleteAppointment,
        /// nothing is looked up first, so the repository decides what happens for an unknown ID.
        /// </summary>
        public void DeleteRepeatAppointments(int repeatID)
        {
            try
            {
                using (var scheduleRepository = _appointmentFactory())
                {
                    scheduleRepository.DeleteRepeatingRecords(repeatID);

                    _logger.Trace(string.Format("[OMX] [Appointment Service] OT repeat appointments with repeat ID = {0} have been deleted.", repeatID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Appointment Service] Failed to delete repeat appointments with repeat ID = {0}. Logging Exception.", repeatID), ex);
                throw ex;
            }
        }
    }
}

/*
 * Translates between this layer's appointment and recurring-detail objects and the DTO-based
 * appointment and recurring-detail services, which it takes from the data layer when constructed.
 * Writes map each IAppointment twice with the static AutoMapper Mapper: once to an AppointmentDto
 * and once to the AppointmentDetailDto attached to it. Some writes then copy generated IDs back
 * onto the caller's objects. Reads pass each returned DTO through Mapper and copy the detail-part
 * fields by hand. Every service-backed method logs a debug entry first; on any exception it logs
 * the error and rethrows a plain Exception whose message is the original's ToString(), so callers
 * can't catch by the original exception type.
 */
using log4net;
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;

using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;

using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;

namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    /// <summary>
    /// Holds no per-call state beyond the two service references, so each method is a single round
    /// trip to a service plus mapping.
    /// </summary>
    public class AppointmentAccess : IAppointmentAccess
    {
        /// <summary>
        /// One logger shared by all instances. Each method's "Starts" entry and its caught
        /// exceptions go through it.
        /// </summary>
        private static readonly ILog log = LogManager.GetLogger(typeof(AppointmentAccess));
        public IDataLayer DataLayer { get; set; }
        public IAppointmentService AppointmentService { get; set; }
        public IRecurringDetailService RecurringDetailService { get; set; }

        /// <summary>
        /// Both services are fetched here once and reused by every method. A null dataLayer fails
        /// immediately with NullReferenceException. The properties are settable, so a caller can
        /// swap a service after construction.
        /// </summary>
        public AppointmentAccess(IDataLayer dataLayer)
        {
            DataLayer = dataLayer;
            AppointmentService = dataLayer.GetAppointmentManagerServices().GetAppointmentService();
            RecurringDetailService = dataLayer.GetAppointmentManagerServices().GetRecurringDetailService();
        }

        /// <summary>
        /// These five factory methods return new, empty concrete objects, so callers can build
        /// inputs through the interface without naming the concrete types. None of them touches the
        /// services.
        /// </summary>
        public IAppointment GetAppointment()
        {
            return new Appointment();
        }

        public IStringList GetStringList()
        {
            return new StringList();
        }

        public IRecurringDetail GetRecurringDetail()
        {
            return new RecurringDetail();
        }

        public IAppointmentList GetAppointmentList()
        {
            return new AppointmentList();
        }

        public IRecurringDetailList GetRecurringDetailList()
        {
            return new RecurringDetailList();
        }

        /// <summary>
        /// Returns the same instance it was given, with AppointmentID and AppointmentDetailID
        /// filled from the service's result, or null if the service returns null.
        /// </summary>
        public IAppointment AddAppointment(IAppointment appointment)
        {
            log.Debug("Starts");
            try
            {
                AppointmentDto appointmentDto = Mapper.Map<AppointmentDto>(appointment);
                // The detail DTO is mapped from the same IAppointment as the header, because one
                // interface object carries both parts. Without this line the service would receive
                // no detail part.
                appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(appointment);
                appointmentDto = AppointmentService.AddAppointment(appointmentDto);
                if (appointmentDto == null)
                {
                    return null;
                }
                appointment.AppointmentID = appointmentDto.AppointmentID;
                // Reads the ID from the returned DTO's detail part. If the service returns a DTO
                // without one, the NullReferenceException surfaces as the wrapped Exception.
                appointment.AppointmentDetailID = appointmentDto.AppointmentDetailDto.AppointmentDetailID;
                return appointment;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Batch form of AddAppointment. It maps items in list order, and an empty list still
        /// reaches the service as an empty list. No generated IDs are copied back, so the caller's
        /// objects keep whatever IDs they already had.
        /// </summary>
        public void AddAppointments(IAppointmentList appointmentList)
        {
            log.Debug("Starts");
            try
            {
                List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
                for (int i = 0; i < appointmentList.Count; i++)
                {
                    AppointmentDto appointmentDto = Mapper.Map<AppointmentDto>(appointmentList[i]);
                    appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(appointmentList[i]);
                    appointmentDtos.Add(appointmentDto);
                }
                AppointmentService.AddAppointments(appointmentDtos);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// The service returns nothing, so generated IDs are read back from the DTO objects passed
        /// to it. This works only if the service writes IDs into those same instances.
        /// </summary>
        public void AddRecurringAppointment(IAppointmentList appointmentList, IRecurringDetail recurringDetail)
        {
            log.Debug("Starts");
            try
            {
                List<AppointmentDto> appointmentDtos = new List<AppointmentDto>();
                for (int i = 0; i < appointmentList.Count; i++)
                {
                    AppointmentDto appointmentDto = Mapper.Map<AppointmentDto>(appointmentList[i]);
                    appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(appointmentList[i]);
                    appointmentDtos.Add(appointmentDto);
                }
                RecurringDetailDto recurringDetailDto = Mapper.Map<RecurringDetailDto>(recurringDetail);
                AppointmentService.AddRecurringAppointment(appointmentDtos, recurringDetailDto);
                // Index i pairs each caller appointment with its DTO. That is valid because the
                // DTOs were added in the same order in the first loop, e.g. appointmentList[2]
                // gets appointmentDtos[2].AppointmentID. Only AppointmentID is copied here;
                // AppointmentDetailID on the caller's objects is left as it was.
                for (int i = 0; i < appointmentList.Count; i++)
                {
                    appointmentList[i].AppointmentID = appointmentDtos[i].AppointmentID;
                }
                // Like the appointment IDs above, this reads the ID that the service is expected
                // to have set on recurringDetailDto.
                recurringDetail.RecurringDetailID = recurringDetailDto.RecurringDetailID;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Maps each recurring detail in order and hands the whole list to the service. Nothing is
        /// copied back to the caller's objects.
        /// </summary>
        public void AddRecurringDetails(IRecurringDetailList recurringDetailList)
        {
            log.Debug("Starts");
            try
            {
                List<RecurringDetailDto> recurringDetailDtos = new List<RecurringDetailDto>();
                for (int i = 0; i < recurringDetailList.Count; i++)
                {
                    RecurringDetailDto recurringDetailDto = Mapper.Map<RecurringDetailDto>(recurringDetailList[i]);
                    recurringDetailDtos.Add(recurringDetailDto);
                }
                RecurringDetailService.AddRecurringDetails(recurringDetailDtos);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Pure pass-through; what is deleted for a given ID is decided by the service.
        /// </summary>
        public void DeleteAppointment(int appointmentID)
        {
            log.Debug("Starts");
            try
            {
                AppointmentService.DeleteAppointment(appointmentID);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Takes a recurring-detail ID, not an appointment ID, and forwards it to the appointment
        /// service rather than the recurring-detail service.
        /// </summary>
        public void DeleteRecurringAppointment(int recurringDetailID)
        {
            log.Debug("Starts");
            try
            {
                AppointmentService.DeleteRecurringAppointment(recurringDetailID);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public void DeleteOldAppointments()
        {
            log.Debug("Starts");
            try
            {
                AppointmentService.DeleteOldAppointments();
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// The list is created before the query, so a service that returns an empty list yields an
        /// empty AppointmentList. A null list from the service ends in the wrapped Exception inside
        /// the helper.
        /// </summary>
        public IAppointmentList GetAppointmentsByPreparerID(int preparerID)
        {
            log.Debug("Starts");
            try
            {
                AppointmentList appointmentList = new AppointmentList();
                List<AppointmentDto> appointments = AppointmentService.GetAppointmentsByPreparerID(preparerID);
                MapAppointmentDtosToAppointmentList(appointmentList, appointments);
                return appointmentList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public IAppointmentList GetAppointmentsByPreparerIDs(IStringList preparerIDs)
        {
            log.Debug("Starts");
            try
            {
                // Casts to the concrete StringList, so any other IStringList implementation fails
                // with InvalidCastException (rethrown wrapped). Each string is parsed with
                // TryParse, whose out value is 0 on failure. For example, "12", "x", "7" become
                // 12, 0, 7, so unparsable entries are sent as preparer 0 instead of being dropped.
                List<int> preparerIDInts = ((StringList)preparerIDs).Select(
                    preparer =>
                    {
                        int int_preparer;
                        int.TryParse(preparer, out int_preparer);
                        return int_preparer;
                    })?.ToList();

                AppointmentList appointmentList = new AppointmentList();
                List<AppointmentDto> appointments = AppointmentService.GetAppointmentsByPreparerIDs(preparerIDInts);
                MapAppointmentDtosToAppointmentList(appointmentList, appointments);
                return appointmentList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Same pattern as GetAppointmentsByPreparerID, with no filter passed to the service.
        /// </summary>
        public IAppointmentList GetAllAppointments()
        {
            log.Debug("Starts");
            try
            {
                AppointmentList appointmentList = new AppointmentList();
                List<AppointmentDto> appointments = AppointmentService.GetAllAppointments();
                MapAppointmentDtosToAppointmentList(appointmentList, appointments);
                return appointmentList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Each DTO goes through Mapper alone, because recurring details have no separate detail
        /// part to copy by hand. Order follows the service's list.
        /// </summary>
        public IRecurringDetailList GetAllRecurringDetails()
        {
            log.Debug("Starts");
            try
            {
                RecurringDetailList recurringDetailList = new RecurringDetailList();
                List<RecurringDetailDto> recurringDetails = RecurringDetailService.GetAllRecurringDetails();
                foreach (RecurringDetailDto recurringDetailDto in recurringDetails)
                {
                    IRecurringDetail recurringDetail = Mapper.Map<IRecurringDetail>(recurringDetailDto);
                    recurringDetailList.Add(recurringDetail);
                }
                return recurringDetailList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public IAppointmentList GetAppointmentsByClientIDAndTaxModule(string clientID, int taxProgInt)
        {
            log.Debug("Starts");
            try
            {
                AppointmentList appointmentList = new AppointmentList();
                List<AppointmentDto> appointments = AppointmentService.GetAppointmentsByClientIDAndTaxModule(clientID, taxProgInt);
                MapAppointmentDtosToAppointmentList(appointmentList, appointments);
                return appointmentList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// The number comes from the recurring-detail service as is; this method reserves and
        /// stores nothing itself.
        /// </summary>
        public int GetNextRecurringDetailID()
        {
            log.Debug("Starts");
            try
            {
                return RecurringDetailService.GetNextRecurringDetailID();
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Builds the DTO pair exactly as AddAppointment does, so every field the service needs
        /// must be present on the IAppointment. Nothing is copied back.
        /// </summary>
        public void UpdateAppointment(IAppointment appointment)
        {
            log.Debug("Starts");
            try
            {
                AppointmentDto appointmentDto = Mapper.Map<AppointmentDto>(appointment);
                appointmentDto.AppointmentDetailDto = Mapper.Map<AppointmentDetailDto>(appointment);
                AppointmentService.UpdateAppointment(appointmentDto);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Works in the opposite direction to MapAppointmentDtosToAppointmentList. The object is
        /// mapped from the detail DTO, then header fields are copied by hand. A null result from
        /// the service or a missing detail part throws NullReferenceException, which is rethrown
        /// wrapped.
        /// </summary>
        public IAppointment GetAppointmentByID(int appointmentID)
        {
            log.Debug("Starts");
            try
            {
                AppointmentDto appointmentDto = AppointmentService.GetAppointmentByID(appointmentID);
                IAppointment appointment = Mapper.Map<IAppointment>(appointmentDto.AppointmentDetailDto);
                appointment.AppointmentID = appointmentDto.AppointmentID;
                appointment.ClientID = appointmentDto.ClientID;
                appointment.ClientName = appointmentDto.ClientName;
                appointment.ClientPhone = appointmentDto.ClientPhone;
                appointment.IsClientInDB = appointmentDto.IsClientInDB;
                appointment.PreparerID = appointmentDto.PreparerID;
                appointment.TaxModule = appointmentDto.TaxModule;
                appointment.RecurringDetailID = appointmentDto.RecurringDetailID;
                appointment.IsRecurring = appointmentDto.IsRecurring;
                return appointment;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Forwards both dates unchanged. Whether the range ends are inclusive is decided by the
        /// service.
        /// </summary>
        public IAppointmentList GetAllAppointmentsByDateRange(DateTime startDate, DateTime endDate)
        {
            log.Debug("Starts");
            try
            {
                AppointmentList appointmentList = new AppointmentList();
                List<AppointmentDto> appointments = AppointmentService.GetAllAppointmentsByDateRange(startDate, endDate);
                MapAppointmentDtosToAppointmentList(appointmentList, appointments);
                return appointmentList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Same as GetAllAppointmentsByDateRange, narrowed to one preparer by the service.
        /// </summary>
        public IAppointmentList GetAppointmentsByDateRangeAndPreparerID(DateTime startDate, DateTime endDate, int preparerID)
        {
            log.Debug("Starts");
            try
            {
                AppointmentList appointmentList = new AppointmentList();
                List<AppointmentDto> appointments = AppointmentService.GetAppointmentsByDateRangeAndPreparerID(startDate, endDate, preparerID);
                MapAppointmentDtosToAppointmentList(appointmentList, appointments);
                return appointmentList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Preparer strings are parsed as in GetAppointmentsByPreparerIDs, with the same cast and
        /// the same 0 for unparsable entries.
        /// </summary>
        public IAppointmentList GetAppointmentsByDateRangeAndPreparerIDs(DateTime startDate, DateTime endDate, IStringList preparerIDs)
        {
            log.Debug("Starts");
            try
            {
                List<int> preparerIDInts = ((StringList)preparerIDs).Select(
                    preparer =>
                    {
                        int.TryParse(preparer, out var int_preparer);
                        return int_preparer;
                    })?.ToList();

                AppointmentList appointmentList = new AppointmentList();
                List<AppointmentDto> appointments = AppointmentService.GetAppointmentsByDateRangeAndPreparerIDs(startDate, endDate, preparerIDInts);
                MapAppointmentDtosToAppointmentList(appointmentList, appointments);
                return appointmentList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// These three checks return the service's answer directly and add no logic of their own.
        /// </summary>
        public bool HasDateAnyAppointment(DateTime dateTime)
        {
            log.Debug("Starts");
            try
            {
                return AppointmentService.HasDateAnyAppointment(dateTime);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public bool HasDateAnyAppointmentByPreparerID(DateTime dateTime, int preparerID)
        {
            log.Debug("Starts");
            try
            {
                return AppointmentService.HasDateAnyAppointmentByPreparerID(dateTime, preparerID);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public bool HasAnyOldAppointment()
        {
            log.Debug("Starts");
            try
            {
                return AppointmentService.HasAnyOldAppointment();
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Copies the service's strings into the location list in their original order.
        /// </summary>
        public IAppointmentLocationList GetAppointmentLocations()
        {
            log.Debug("Starts");
            try
            {
                AppointmentLocationList locations = new AppointmentLocationList();
                List<string> results = AppointmentService.GetAppointmentLocations();
                locations.AddRange(results);
                return locations;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// These three lookups forward the ID and return the service's value unchanged. What comes
        /// back for an unknown ID depends on the service.
        /// </summary>
        public DateTime GetAppointmentDateTimeByID(int appointmentID)
        {
            log.Debug("Starts");
            try
            {
                return AppointmentService.GetAppointmentDateTimeByID(appointmentID);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public string GetAppointmentLocationByID(int appointmentID)
        {
            log.Debug("Starts");
            try
            {
                return AppointmentService.GetAppointmentLocationByID(appointmentID);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        public int GetAppointmentPreparerByID(int appointmentID)
        {
            log.Debug("Starts");
            try
            {
                return AppointmentService.GetAppointmentPreparerByID(appointmentID);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// The service decides which appointment counts as soonest; this method only forwards the
        /// client and tax module.
        /// </summary>
        public int GetSoonestAppointmentIDByClientIDAndTaxModule(string clientID, int taxProgInt)
        {
            log.Debug("Starts");
            try
            {
                return AppointmentService.GetSoonestAppointmentIDByClientIDAndTaxModule(clientID, taxProgInt);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Builds a cache keyed by ClientID, with each entry assembled by hand rather than through
        /// Mapper. The client ID is used as the key and is not stored in the entry.
        /// </summary>
        public IAppointmentCacheDictionary GetAllSoonestAppointmentsByTaxModule(int taxProgInt)
        {
            log.Debug("Starts");
            try
            {
                List<AppointmentCacheDto> appointmentCacheDtos = AppointmentService.GetAllSoonestAppointmentsByTaxModule(taxProgInt);
                IAppointmentCacheDictionary appointmentCacheDictionary = new AppointmentCacheDictionary();
                foreach (AppointmentCacheDto appointmentCacheDto in appointmentCacheDtos)
                {
                    IAppointmentCache appointmentCache = new AppointmentCache
                    {
                        AppointmentDateTime = appointmentCacheDto.AppointmentDateTime,
                        AppointmentID = appointmentCacheDto.AppointmentID,
                        AppointmentLocation = appointmentCacheDto.AppointmentLocation,
                        AppointmentPreparerID = appointmentCacheDto.AppointmentPreparerID
                    };
                    // Rows with a null or empty ClientID are skipped, so they never appear in the
                    // dictionary. How a repeated ClientID is handled depends on
                    // AppointmentCacheDictionary.Add.
                    if (!string.IsNullOrEmpty(appointmentCacheDto.ClientID))
                    {
                        appointmentCacheDictionary.Add(appointmentCacheDto.ClientID, appointmentCache);
                    }
                }
                return appointmentCacheDictionary;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Unlike AddAppointment, this returns a new object mapped from the service's result
        /// instead of updating the caller's instance. The argument keeps its old RecurringDetailID.
        /// Returns null if the service returns null.
        /// </summary>
        public IRecurringDetail AddRecurringDetail(IRecurringDetail recurringDetail)
        {
            log.Debug("Starts");
            try
            {
                RecurringDetailDto recurringDetailDto = Mapper.Map<RecurringDetailDto>(recurringDetail);
                recurringDetailDto = RecurringDetailService.AddRecurringDetail(recurringDetailDto);
                if (recurringDetailDto == null)
                {
                    return null;
                }

                return Mapper.Map<IRecurringDetail>(recurringDetailDto);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Returns null when the service finds nothing, instead of throwing.
        /// </summary>
        public IRecurringDetail GetRecurringDetailByID(int recurringDetailID)
        {
            log.Debug("Starts");
            try
            {
                RecurringDetailDto recurringDetailDto = RecurringDetailService.GetRecurringDetailByID(recurringDetailID);
                if (recurringDetailDto == null)
                {
                    return null;
                }

                return Mapper.Map<IRecurringDetail>(recurringDetailDto);
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Unlike GetAllSoonestAppointmentsByTaxModule, this maps each cache DTO through Mapper
        /// into a list, keeping every row, including rows with no client ID.
        /// </summary>
        public IAppointmentCacheList GetAppointmentCache()
        {
            log.Debug("Starts");
            try
            {
                AppointmentCacheList appointmentCacheList = new AppointmentCacheList();
                List<AppointmentCacheDto> appointmentCacheDtos = AppointmentService.GetAppointmentCache();
                foreach (AppointmentCacheDto appointmentCacheDto in appointmentCacheDtos)
                {
                    IAppointmentCache appointmentCache = Mapper.Map<IAppointmentCache>(appointmentCacheDto);
                    appointmentCacheList.Add(appointmentCache);
                }

                return appointmentCacheList;
            }
            catch (Exception e)
            {
                log.Error(e);
                throw new Exception(e.ToString());
            }
        }

        /// <summary>
        /// Appends to the given list without clearing it. Callers pass a freshly created list, so
        /// it ends up holding exactly the service's rows in their order.
        /// </summary>
        private void MapAppointmentDtosToAppointmentList(AppointmentList appointmentList, List<AppointmentDto> appointments)
        {
            foreach (AppointmentDto appointmentDto in appointments)
            {
                // Mapper fills the header fields from the DTO. The detail fields that follow are
                // copied by hand from AppointmentDetailDto, so a DTO without a detail part throws
                // NullReferenceException, which reaches the caller wrapped.
                IAppointment appointment = Mapper.Map<IAppointment>(appointmentDto);
                appointment.AppointmentContact = appointmentDto.AppointmentDetailDto.AppointmentContact;
                appointment.AppointmentDateTime = appointmentDto.AppointmentDetailDto.AppointmentDateTime;
                appointment.AppointmentDetailID = appointmentDto.AppointmentDetailDto.AppointmentDetailID;
                appointment.AppointmentDuration = appointmentDto.AppointmentDetailDto.AppointmentDuration;
                appointment.AppointmentLocation = appointmentDto.AppointmentDetailDto.AppointmentLocation;
                appointment.AppointmentType = appointmentDto.AppointmentDetailDto.AppointmentType;
                appointment.Comment = appointmentDto.AppointmentDetailDto.Comment;
                appointmentList.Add(appointment);
            }
        }
    }
}

/*
 * A COM contract for storing and querying appointments, their recurrence rules and short cache
 * summaries. The parameterless getters at the top return instances of the types that the Add,
 * Update and query methods take, so COM clients never need the concrete classes. Lists of preparer
 * IDs are passed as IStringList rather than as integers.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("1D2A3026-B298-4045-AB05-9091046802B8")]
    public interface IAppointmentAccess
    {
        IAppointment GetAppointment();

        IStringList GetStringList();

        IRecurringDetail GetRecurringDetail();

        IRecurringDetailList GetRecurringDetailList();

        IAppointmentList GetAppointmentList();

        /// <summary>
        /// Returns an IAppointment, while the list form AddAppointments returns nothing.
        /// </summary>
        IAppointment AddAppointment(IAppointment appointment);

        void AddAppointments(IAppointmentList appointmentList);

        /// <summary>
        /// Takes the appointments together with the one recurrence rule they share.
        /// </summary>
        void AddRecurringAppointment(IAppointmentList appointmentList, IRecurringDetail recurringDetail);

        void AddRecurringDetails(IRecurringDetailList recurringDetailList);

        IRecurringDetail AddRecurringDetail(IRecurringDetail recurringDetail);

        void DeleteAppointment(int appointmentID);

        /// <summary>
        /// Keyed by recurringDetailID, not by an appointment id.
        /// </summary>
        void DeleteRecurringAppointment(int recurringDetailID);

        void DeleteOldAppointments();

        IAppointment GetAppointmentByID(int appointmentID);

        IAppointmentCacheList GetAppointmentCache();

        IAppointmentList GetAppointmentsByPreparerID(int preparerID);

        IAppointmentList GetAppointmentsByPreparerIDs(IStringList preparerIDs);

        /// <summary>
        /// taxProgInt is an int, the same type as the TaxModule field of IAppointment.
        /// </summary>
        IAppointmentList GetAppointmentsByClientIDAndTaxModule(string clientID, int taxProgInt);

        IAppointmentList GetAllAppointments();

        IRecurringDetailList GetAllRecurringDetails();

        IAppointmentList GetAllAppointmentsByDateRange(DateTime startDate, DateTime endDate);

        IAppointmentList GetAppointmentsByDateRangeAndPreparerID(DateTime startDate, DateTime endDate,
                                                                          int preparerID);

        /// <summary>
        /// Same filter as the single-preparer version, but the preparer IDs come in an IStringList.
        /// </summary>
        IAppointmentList GetAppointmentsByDateRangeAndPreparerIDs(DateTime startDate, DateTime endDate,
                                                                         IStringList preparerIDs);
        IAppointmentLocationList GetAppointmentLocations();

        /// <summary>
        /// These three single-field lookups by id return the same fields that IAppointmentCache
        /// carries.
        /// </summary>
        DateTime GetAppointmentDateTimeByID(int appointmentID);

        string GetAppointmentLocationByID(int appointmentID);

        int GetAppointmentPreparerByID(int appointmentID);

        int GetNextRecurringDetailID();

        IRecurringDetail GetRecurringDetailByID(int recurringDetailID);

        int GetSoonestAppointmentIDByClientIDAndTaxModule(string clientID, int taxProgInt);

        /// <summary>
        /// Keys in the result are strings, as IAppointmentCacheDictionary requires.
        /// </summary>
        IAppointmentCacheDictionary GetAllSoonestAppointmentsByTaxModule(int taxProgInt);

        bool HasDateAnyAppointment(DateTime dateTime);

        bool HasDateAnyAppointmentByPreparerID(DateTime dateTime, int preparerID);

        /// <summary>
        /// The check that pairs with DeleteOldAppointments.
        /// </summary>
        bool HasAnyOldAppointment();

        void UpdateAppointment(IAppointment appointment);
    }

}

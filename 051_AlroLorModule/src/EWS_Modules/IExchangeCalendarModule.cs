/*
 * Declares the calendar sync operations between Exchange appointments and OT appointments for one
 * employee. They cover creating a pull subscription and reading and processing its events,
 * splitting both sides into synced and unsynced sets from a start date, pushing unsynced OT
 * appointments to Exchange, and updating appointments that are already synced. Both subscription
 * methods take the same ref lists of processed unique IDs and deleted int IDs. A caller can
 * therefore carry one pair of lists from subscription creation into each processing pass, and an
 * implementation may replace the lists it is given.
 */
using System.Collections.Generic;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;

namespace AlroLor.Module.EWS_Modules
{
    public interface IExchangeCalendarModule
    {
        PullSubscription CreateCalendarSyncPullSubscription(ExchangeService exchangeService, FolderId calendarFolderToSync, EmployeeModel employee
            , System.DateTime syncAppointmentsFrom, EventType[] eventTypes, ref List<string> processedEWSAppointmentUniqueIDs, ref List<int> deletedIDs);
        void ProcessCalendarSubscriptionEvents(PullSubscription calendarSyncSubscription, EmployeeModel employee, ExchangeService exchangeService, FolderId calendarFolderToSync
            , ref List<string> processedEWSAppointmentUniqueIDs, ref List<int> deletedIDs);
        List<ItemEvent> GetCalendarSubscriptionEvents(PullSubscription calendarSyncSubscription);
        void SyncOTAppointmentsToEWS(ExchangeService exchangeService, EmployeeModel employee, FolderId calendarFolderToSync, 
            List<EWSAppointmentModel> orphanEWSAppointments, List<AppointmentModel> unsyncedOTAppointments);
        void UpdateSyncedEWSAppointments(ExchangeService exchangeService, FolderId calendarFolderToSync, List<EWSAppointmentModel> unProcessedSyncedExchangeAppointments, List<AppointmentModel> syncedOTAppointments);
        /// <summary>
        /// Returns four lists through out parameters, so every return path of an implementation
        /// must assign all four.
        /// </summary>
        void GetSyncedAndUnsyncedAppointments(ExchangeService exchangeService, FolderId calendarFolderToSync, 
            EmployeeModel employee, System.DateTime syncAppointmentsFrom, out List<EWSAppointmentModel> syncedEWSAppointments, 
            out List<EWSAppointmentModel> unsyncedEWSAppointments, out List<AppointmentModel> syncedOTAppointments, out List<AppointmentModel> unsyncedOTAppointments);
        List<int> GetAppointmentIDsToUpdate(EmployeeModel employee, System.DateTime syncAppointmentsFrom);
    }
}

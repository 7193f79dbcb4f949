/*
 * Declares the contact sync operations between Exchange contacts and OT contacts for one employee,
 * in the same shape as the calendar module but with no start date. OT contacts come in three
 * kinds, main, alternate and dependent, and each kind has its own synced and unsynced lists.
 * Deleted IDs are strings here, unlike the int IDs used for calendar sync. The subscription
 * creation and processing methods share ref lists of processed IDs and deleted IDs, which a caller
 * can carry across calls.
 */
using System.Collections.Generic;
using Microsoft.Exchange.WebServices.Data;
using AlneBex.ServiceModel.Transport.OMX.Data_Classes;
using AlroLor.Module.Models;

namespace AlroLor.Module.EWS_Modules
{
    public interface IExchangeContactModule
    {
        PullSubscription CreateContactSyncPullSubscription(ExchangeService exchangeService, FolderId contactFolderToSync, EmployeeModel employee
            , EventType[] eventTypes, ref List<string> processedEWSContactUniqueIDs, ref List<string> deletedIDs);
        void ProcessContactSubscriptionEvents(PullSubscription contactSyncSubscription, EmployeeModel employee, ExchangeService exchangeService, FolderId contactFolderToSync
            , ref List<string> processedContactExtIDs, ref List<string> deletedIDs);
        List<ItemEvent> GetContactSubscriptionEvents(PullSubscription contactSyncSubscription);
        void SyncOTContactsToEWS(ExchangeService exchangeService, EmployeeModel employee, FolderId contactFolderToSync, 
            List<EWSContactModel> orphanEWSContacts, List<OTContactModel> syncedMainOTContacts, List<OTContactModel> unsyncedMainOTContacts, List<AlternateModel> unsyncedAltOTContacts, List<DependentModel> unsyncedDepOTContacts);
        void UpdateSyncedEWSContacts(ExchangeService exchangeService, FolderId contactFolderToSync, List<EWSContactModel> unProcessedSyncedExchangeContacts, List<OTContactModel> syncedMainOTContacts, 
            List<AlternateModel> syncedAltOTContacts, List<DependentModel> syncedDepOTContacts);
        /// <summary>
        /// Returns eight lists through out parameters: synced and orphan Exchange contacts, plus
        /// synced and unsynced lists for each of the three OT contact kinds.
        /// </summary>
        void GetAllSyncedAndUnsyncedContacts(ExchangeService exchangeService, FolderId contactFolderToSync
            , EmployeeModel employee, out List<EWSContactModel> syncedEWSContacts, out List<EWSContactModel> orphanEWSContcts
            , out List<OTContactModel> syncedMainOTContacts, out List<OTContactModel> unsyncedMainOTContacts, out List<AlternateModel> syncedAltOTContacts, out List<AlternateModel> unsyncedAltOTContacts
            , out List<DependentModel> syncedDepOTContacts, out List<DependentModel> unsyncedDepOTContacts);
        /// <summary>
        /// Keys the IDs by ContactType, so one call can report IDs for several contact types at
        /// once.
        /// </summary>
        Dictionary<ContactType, List<int>> GetContactIDsToUpdate(EmployeeModel employee);
    }
}

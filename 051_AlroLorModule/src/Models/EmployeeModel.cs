/*
 * Holds one employee's Exchange sync settings, grouped by area: login and OAuth state, then
 * contacts, calendar, mail and tasks. Most areas pair an enable flag with add, update and delete
 * toggles, a folder to sync, a from-date or last-sync date and a watermark string kept between
 * runs. The List properties have no initializer, so each is null until assigned.
 */
using System;
using System.Collections.Generic;

namespace AlroLor.Module.Models
{
    public class EmployeeModel
    {
        //Misc
        public int EmployeeID { get; set; }
        public bool Current { get; set; }
        public int CompanyID { get; set; }
        public bool SuperAdmin { get; set; }
        public bool SuperUser { get; set; }
        public int ScheduleTypeID { get; set; }

        // OAuth Admin Settings
        public string ExchangeUserLogin { get; set; }
        public string ExchangeUserPassword { get; set; }
        public string ExchangeServerURL { get; set; }
        public string ExchangeUserUniqueID { get; set; }
        /// <summary>
        /// A plain int code; this class gives its values no meaning.
        /// </summary>
        public int ExchangeAuthenticationStatus { get; set; }
        public string ExchangeUserOAuthToken { get; set; }
        /// <summary>
        /// Kept beside the token so expiry can be checked without decoding it.
        /// </summary>
        public DateTime ExchangeUserOAuthExpirationDate { get; set; }

        // Contacts
        public Boolean ExchangeContactSyncEnabled { get; set; }
        public Boolean ExchangeAddContacts{ get; set; }
        public Boolean ExchangeUpdateContacts{ get; set; }
        public Boolean ExchangeDeleteContacts{ get; set; }
        public Boolean ExchangeSyncAlts { get; set; }
        public Boolean ExchangeSyncDependents { get; set; }
        public String ExchangeContactFolderToSync { get; set; }
        /// <summary>
        /// Contact filters as ID lists, one per category; each stays null until assigned.
        /// </summary>
        public List<int> ExchangeAccountManagersToSync { get; set; }
        public List<int> ExchangeOfficesToSync { get; set; }
        public List<int> ExchangeContactGroupsToSync { get; set; }
        public List<int> ExchangeContactTypesToSync { get; set; }
        public List<int> ExchangeEntityTypesToSync { get; set; }
        public List<int> ExchangeProfessionsToSync { get; set; }
        public DateTime ExchangeContactLastSyncDate { get; set; }
        /// <summary>
        /// Stored apart from ExchangeContactLastSyncDate. Calendar and tasks keep the same pair of
        /// a date and a watermark string.
        /// </summary>
        public String ExchangeContactSyncWatermark { get; set; }

        // Calendar
        public Boolean ExchangeCalendarSyncEnabled { get; set; }
        public Boolean ExchangeAddAppointments{ get; set; }
        public Boolean ExchangeUpdateAppointments{ get; set; }
        public Boolean ExchangeDeleteAppointments{ get; set; }
        public String ExchangeCalendarFolderToSync{ get; set; }
        public DateTime ExchangeSyncAppointmentsFromDate{ get; set; }
        public DateTime ExchangeAppointmentLastSyncDate{ get; set; }
        public String ExchangeCalendarSyncWaterMark { get; set; }

        // Mail
        public Boolean ExchangeMailSyncEnabled { get; set; }
        public DateTime ExchangeSyncMailFromDate { get; set; }
        public DateTime ExchangeMailLastSyncDate { get; set; }
        /// <summary>
        /// Mail folders are listed by name as strings, unlike the int ID lists used for contacts
        /// and tasks.
        /// </summary>
        public List<string> ExchangeInboxFoldersToSync { get; set; }
        public List<string> ExchangeSentFoldersToSync { get; set; }
        /// <summary>
        /// The white and black lists hold selected contact records rather than plain IDs.
        /// </summary>
        public List<LinqLayer.OMXSelectedContact> ExchangeMailWhiteListContacts { get; set; }
        public List<LinqLayer.OMXSelectedContact> ExchangeMailBlackListContacts { get; set; }
        public List<int> ExchangeMailContactGroupsToSync { get; set; }
        /// <summary>
        /// Two separate document category IDs, one for inbox mail and one for sent mail.
        /// </summary>
        public int ExchangeInboxDocumentCategory { get; set; }
        public int ExchangeSentDocumentCategory { get; set; }
        public bool ExchangeImportUnreadEmails { get; set; }
        public bool ExchangeImportUnknownToUnspecified { get; set; }
        public bool ExchangeDeleteAfterMailImport { get; set; }

        // Tasks
        public bool ExchangeTaskSyncEnabled { get; set; }
        public string ExchangeTaskSyncWatermark { get; set; }
        public string ExchangeTaskFolderToSync { get; set; }
        /// <summary>
        /// Project assignment IDs as ints, like the contact filters.
        /// </summary>
        public List<int> ExchangeTaskProjectAssignmentsToSync { get; set; }
        public DateTime ExchangeSyncTasksFromDate { get; set; }
        public DateTime ExchangeTaskLastSyncDate { get; set; }
        public bool ExchangeSyncCompletedTasks { get; set; }
        /// <summary>
        /// Three independent flags, one each for calls, to-dos and assignments.
        /// </summary>
        public bool ExchangeTaskSyncCalls { get; set; }
        public bool ExchangeTaskSyncToDos { get; set; }
        public bool ExchangeTaskSyncAssignments { get; set; }
        /// <summary>
        /// A display choice only; the flag itself drives no logic here.
        /// </summary>
        public bool ExchangeTaskUseUnicodeCheckboxes { get; set; }
        public bool ExchangeAddTasks { get; set; }
        public bool ExchangeUpdateTasks { get; set; }
        public bool ExchangeDeleteTasks { get; set; }
        

    }
}

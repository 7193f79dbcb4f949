/*
 * String constants for every OMX transport label. Each value equals the label that
 * MessageLabelAttribute puts on a message class, so code routing on TransportMessage.MessageLabel
 * can compare against these constants rather than literals. The constants fall into four groups:
 * requests to the service, their replies, sync toggles and stop requests, and refresh notices to
 * clients. A value edited here must be edited in the attribute on its class too, or messages will
 * no longer match.
 */
using AlneBex.ServiceModel.Transport.OMX.ToService;

namespace AlneBex.ServiceModel.Transport.OMX
{
    public class OMXTransportMessageLabels
    {
        public const string GetEmployeesStatusConnectionToExchangeMessage = "GetEmployeesStatusConnectionToExchangeMessage";
        public const string TestEmployeeConnectionToExchangeMessage = "TestEmployeeConnectionToExchangeMessage";
        public const string GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage = "GetSpecficEmployeeStatusConnectionToExchangeForHomeLoadMessage";

        /// <summary>
        /// These values drop the Message suffix that the constant names carry, so constant name and
        /// value differ.
        /// </summary>
        public const string GetAllContactFoldersMessage = "GetAllContactFolders";
        public const string GetAllCalendarFoldersMessage = "GetAllCalendarFolders";
        public const string GetAllMailFoldersMessage = "GetAllMailFolders";
        public const string GetAllTaskFoldersMessage = "GetAllTaskFolders";


        /// <summary>
        /// Each reply label pairs with a request label above and matches a class in ToClient.
        /// </summary>
        public const string ReturnEmployeesStatusConnectionToExchangeMessage = "ReturnEmployeesStatusConnectionToExchangeMessage";
        public const string ReturnTestEmployeeConnectionToExchangeMessage = "ReturnTestEmployeeConnectionToExchangeMessage";
        public const string ReturnSpecificEmployeeStatusConnectionForHomeLoadMessage = "ReturnSpecificEmployeeStatusConnectionForHomeLoadMessage";

        public const string ReturnAllContactFoldersMessage = "ReturnAllContactFolders";
        public const string ReturnAllCalendarFoldersMessage = "ReturnAllCalendarFolders";
        public const string ReturnAllMailFoldersMessage = "ReturnAllMailFolders";
        public const string ReturnAllTaskFoldersMessage = "ReturnAllTaskFolders";


        /// <summary>
        /// Toggle and stop labels go to the service; each matches a class in ToService.
        /// </summary>
        public const string ToggleContactSyncMessage = "ToggleContactSyncMessage";
        public const string ToggleCalendarSyncMessage = "ToggleCalendarSyncMessage";
        public const string ToggleMailSyncMessage = "ToggleMailSyncMessage";
        public const string ToggleTaskSyncMessage = "ToggleTaskSyncMessage";
        public const string StopAllJobsForCertainEmployeeMessage = "StopAllJobsForCertainEmployeeMessage";

        public const string RefreshOTContactListMessage = "RefreshOTContactList";
        public const string RefreshOTContactsMessage = "RefreshOTContacts";
        /// <summary>
        /// The value ends in List though the constant name does not; it equals the label on
        /// RefreshOTCalendarMessage.
        /// </summary>
        public const string RefreshOTCalendarMessage = "RefreshOTCalendarList";
        public const string RefreshOTDocumentsMessage = "RefreshOTDocumentsList";
        /// <summary>
        /// Must stay identical, character for character, to the label on RefreshOTTasksMessage.
        /// </summary>
        public const string RefreshOTTasksMessage = "RefreshOTTaksList";
        public const string RefreshAuthenticationStatus = "RefreshAuthenticationStatus";

    }
}

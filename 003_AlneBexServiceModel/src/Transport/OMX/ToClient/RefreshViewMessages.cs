/*
 * Notices sent to clients asking them to reload a view or an employee's authentication status. The
 * contact list and documents notices carry no data; the others carry an employee id and status, or
 * the contact, appointment or task ids to reload. Each label string equals a Refresh constant in
 * OMXTransportMessageLabels.
 */
using AlneBex.ServiceModel.Transport.OMX.Data_Classes;
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Transport.OMX.ToClient
{
    [Serializable]
    [MessageLabel("RefreshAuthenticationStatus")]
    public class RefreshAuthenticationStatusMessage
    {
        public int employeeID { get; set; }
        public int AuthenticationStatus { get; set; }
    }

    [Serializable]
    [MessageLabel("RefreshOTContactList")]
    public class RefreshOTContactListMessage
    {
    }

    [Serializable]
    [MessageLabel("RefreshOTContacts")]
    public class RefreshOTContactsMessage
    {
        /// <summary>
        /// Ids grouped by ContactType; null by default rather than an empty dictionary.
        /// </summary>
        public Dictionary<ContactType, List<int>> contactsToRefresh { get; set; }
    }

    [Serializable]
    [MessageLabel("RefreshOTCalendarList")]
    public class RefreshOTCalendarMessage
    {
        public List<int> appointmentsToRefresh { get; set; }
    }

    [Serializable]
    [MessageLabel("RefreshOTDocumentsList")]
    public class RefreshOTDocumentsListMessage
    {
    }

    [Serializable]
    [MessageLabel("RefreshOTTaksList")]
    public class RefreshOTTasksMessage
    {
        /// <summary>
        /// Ids grouped by TaskType; null by default, like the contact dictionary.
        /// </summary>
        public Dictionary<TaskType, List<int>> tasksToRefresh { get; set; }
    }
}

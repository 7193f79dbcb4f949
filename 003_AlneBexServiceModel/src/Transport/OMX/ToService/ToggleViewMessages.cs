/*
 * Service requests that switch contact, calendar, mail or task sync for one employee, plus a
 * request that stops all jobs for one employee. Each toggle pairs a flag with the employee id.
 * Each label matches a constant in OMXTransportMessageLabels.
 */
using System;

namespace AlneBex.ServiceModel.Transport.OMX.ToService
{
    [Serializable]
    [MessageLabel("ToggleContactSyncMessage")]
    public class ToggleContactSyncMessage
    {
        /// <summary>
        /// Boolean is the type behind the bool keyword, so these flags behave exactly like the bool
        /// fields elsewhere.
        /// </summary>
        public Boolean ContactSyncEnabled { get; set; }
        public int EmployeeID { get; set; }
    }

    [Serializable]
    [MessageLabel("ToggleCalendarSyncMessage")]
    public class ToggleCalendarSyncMessage
    {
        public Boolean CalendarSyncEnabled { get; set; }
        public int EmployeeID { get; set; }
    }

    [Serializable]
    [MessageLabel("ToggleMailSyncMessage")]
    public class ToggleMailSyncMessage
    {
        public Boolean MailSyncEnabled { get; set; }
        public int EmployeeID { get; set; }
    }

    [Serializable]
    [MessageLabel("ToggleTaskSyncMessage")]
    public class ToggleTaskSyncMessage
    {
        public Boolean TaskSyncEnabled { get; set; }
        public int EmployeeID { get; set; }
    }

    [Serializable]
    [MessageLabel("StopAllJobsForCertainEmployeeMessage")]
    public class StopAllJobsForCertainEmployeeMessage
    {
        public int EmployeeID { get; set; }
    }
}

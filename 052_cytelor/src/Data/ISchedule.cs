using System;
using System.Collections.Generic;

namespace cytelor.Data
{
    /// <summary>
    /// Schedule event wrapper.
    /// </summary>
    public interface ISchedule
    {
        #region Properties
        /// <summary>
        /// Whether or not employee is on time.
        /// </summary>
        bool Arrival { get; set; }

        /// <summary>
        /// Arrival time of employee.
        /// </summary>
        DateTime? ArrivalTime { get; set; }

        /// <summary>
        /// Whether or not schedule is cancelled or rescheduled.
        /// </summary>
        bool Cancelled { get; set; }

        /// <summary>
        /// Whether or not schedule is confirmed.
        /// </summary>
        bool Confirmed { get; set; }

        /// <summary>
        /// ContactID is the client; EmployeeID is the owning employee.
        /// </summary>
        int ContactID { get; set; }

        string DisplayAs { get; set; }

        int EmployeeID { get; set; }

        /// <summary>
        /// Whether or not schedule is rejected (aka declined)
        /// </summary>
        bool? Rejected { get; set; }

        /// <summary>
        /// The portal request id, useful for keeping track
        /// if a schedule is a request.
        /// </summary>
        int PortalRequestID { get; set; }

        /// <summary>
        /// Represents the origin of the scheduling request
        /// </summary>
        int PortalRequestOrigin { get; set; }

        /// <summary>
        /// The scheduled beginning span of time.
        /// </summary>
        DateTime ScheduleBegin { get; set; }

        /// <summary>
        /// The scheduled ending span of time.
        /// </summary>
        DateTime ScheduleEnd { get; set; }

        /// <summary>
        /// The system schedule identifier.
        /// </summary>
        int ScheduleID { get; set; }

        /// <summary>
        /// The schedule type identifier.
        /// </summary>
        int? ScheduleTypeID { get; set; }

        /// <summary>
        /// Extra employees beyond EmployeeID; GetScheduleEmployeeIDs(scheduleID) returns the same
        /// set from the database.
        /// </summary>
        List<int> AssociatedEmployees { get; set; }

        /// <summary>
        /// Per-event reminder; ReminderValue counts ReminderUnit units, mirroring the MyCompany
        /// defaults.
        /// </summary>
        bool ReminderOn { get; set; }
        int ReminderValue { get; set; }
        int ReminderUnit { get; set; }

        /// <summary>
        /// Priority ordering of the event.
        /// </summary>
        int Priority { get; set; }
        #endregion
    }
}

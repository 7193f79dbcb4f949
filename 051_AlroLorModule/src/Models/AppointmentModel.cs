/*
 * Holds one schedule entry: its contact and company, begin and end times, duration parts, reminder
 * and popup settings, status flags, location and notes. It has no logic beyond three read-only
 * properties that expose existing fields under other names.
 */
using System;
using System.Collections.Generic;

namespace AlroLor.Module.Models
{
    public class AppointmentModel
    {
        public double BudgetHours { get; set; }
        public string ContactName { get; set; }
        public int ScheduleMultipleID { get; set; }
        /// <summary>
        /// Not initialised here, so the list stays null until a caller assigns one.
        /// </summary>
        public List<int> AssociatedEmployees { get; set; }
        public int ScheduleID { get; set; }
        public int ContactID { get; set; }
        public string CompanyName { get; set; }
        public int DurationHr { get; set; }
        public int DurationMin { get; set; }
        public int Duration { get; set; }
        public bool IsAllDay { get; set; }
        public bool Popup { get; set; }
        public int PopupUnit { get; set; }
        public int PopupValue { get; set; }
        public int Priority { get; set; }

        public int ReminderMinutes { get; set; }
        public bool ReminderOn { get; set; }
        public int ReminderUnit { get; set; }
        public int ReminderValue { get; set; }
        public DateTime ReminderTime { get; set; }
        public DateTime ScheduleBegin { get; set; }
        public DateTime ScheduleEnd { get; set; }
        public DateTime ModifiedDate { get; set; }
        public string Notes { get; set; }
        public string DisplayAs { get; set; }
        public bool Confirmed { get; set; }
        public bool Cancelled { get; set; }
        public bool Completed { get; set; }
        public int? Location { get; set; }
        public string LocationDescription { get; set; }
        public string OTLinkID { get; set; }
        public int ScheduleTypeID { get; set; }
        public int ModifiedBy { get; set; }
        public int EmployeeID { get; set; }
        public int ScheduleRepeatID { get; set; }
    
        /// <summary>
        /// ID and Subject return ScheduleID and DisplayAs directly, so assigning those fields
        /// changes these values too.
        /// </summary>
        public int ID => ScheduleID;
        public string Subject => DisplayAs;
        /// <summary>
        /// ToUniversalTime depends on ModifiedDate.Kind. A Utc value comes back unchanged, while
        /// Local or Unspecified values are treated as local time and converted. For example, an
        /// Unspecified 10:00 on a UTC+2 machine yields 08:00 UTC.
        /// </summary>
        public DateTime ModifiedDateUTC => ModifiedDate.ToUniversalTime();
        public int? OTReminderMinutes { get; set; }
}
}

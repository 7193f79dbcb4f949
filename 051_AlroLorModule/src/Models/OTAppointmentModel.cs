using System;
using Microsoft.Exchange.WebServices.Data;

namespace AlroLor.Module.Models
{
    /// <summary>One appointment of a repeating series of the business system, in the shape of an Exchange appointment.</summary>
    public class OTAppointmentModel
    {
        public OTAppointmentModel(AppointmentModel appointment)
        {
            ScheduleID = appointment.ScheduleID;
            Subject = appointment.DisplayAs;
            Notes = appointment.Notes;
            Start = appointment.ScheduleBegin;
            End = appointment.ScheduleEnd;
            IsAllDayEvent = appointment.IsAllDay;
            Location = appointment.LocationDescription;
            OTReminderMinutes = appointment.OTReminderMinutes;
        }

        public int ScheduleID { get; }
        public string Subject { get; }
        public string Notes { get; }
        public DateTime Start { get; }
        public DateTime End { get; }
        public bool IsAllDayEvent { get; }
        public string Location { get; }
        public LegacyFreeBusyStatus LegacyFreeBusyStatus => LegacyFreeBusyStatus.Busy;
        public Sensitivity Sensitivity => Sensitivity.Normal;
        public int? OTReminderMinutes { get; }
    }
}

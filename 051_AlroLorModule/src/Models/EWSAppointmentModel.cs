/*
 * Carries an appointment's values in Exchange Web Services managed API types: importance,
 * recurrence, occurrence collections and message body. It pairs them with the OTLinkID,
 * OTReminderMinutes and ScheduleID fields also found on AppointmentModel. It holds data only and
 * has no logic.
 */
using Microsoft.Exchange.WebServices.Data;

namespace AlroLor.Module.Models
{
    public class EWSAppointmentModel
    {
        public string UniqueID { get; set; }
        public string OTLinkID { get; set; }
        public bool IsAllDayEvent { get; set; }
        public Importance Importance { get; set; }
        public string Subject { get; set; }
        /// <summary>
        /// Duration and DurationMinutes are set separately, and nothing here keeps them consistent.
        /// </summary>
        public System.TimeSpan Duration { get; set; }
        public System.DateTime Start { get; set; }
        public System.DateTime End { get; set; }
        public bool IsReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public int DurationMinutes { get; set; }
        public System.DateTime LastModifiedTime { get; set; }
        public string BodyText { get; set; }
        public AppointmentType AppointmentType { get; set; }
        /// <summary>
        /// These reference-typed properties are null until assigned.
        /// </summary>
        public Recurrence Recurrence { get; set; }
        public int NumberOfOccurrences { get; set; }
        public OccurrenceInfo FirstOccurrence { get; set; }
        public OccurrenceInfoCollection ModifiedOccurrences { get; set; }
        public DeletedOccurrenceInfoCollection DeletedOccurrences { get; set; }
    
        public MessageBody Body { get; set; }
        public int? OTReminderMinutes { get; set; }
        public int ScheduleID { get; set; }
}
}

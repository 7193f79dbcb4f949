/*
 * Holds one call record as plain settable fields and derives from them the start, due and reminder
 * values that a matching Exchange task takes. Only the members at the end compute anything.
 */
using System;
using static AlroLor.Module.OMXUtility;
using LinqLayer;

namespace AlroLor.Module.Models
{
    public class CallModel
    {
        public int CallID { get; set; }
        public DateTime ModifiedDate { get; set; }
        public string CallContactString { get; set; }
        public int ContactID { get; set; }
        public string Subject { get; set; }
        public double ActualHours { get; set; }
        public bool Completed { get; set; }
        public DateTime CallDate { get; set; }
        public DateTime CallTime { get; set; }
        /// <summary>
        /// Typed as the Exchange Web Services Importance enum, so the value passes to a task
        /// without conversion.
        /// </summary>
        public Microsoft.Exchange.WebServices.Data.Importance Priority { get; set; }
        public bool Popup { get; set; }
        public double BudgetHours { get; set; }
        public DateTime ReminderDateTime { get; set; }
        public int ReminderUnit { get; set; }
        public int ReminderValue { get; set; }
        public DateTime DateCompleted { get; set; }
        public DateTime CompletedTime { get; set; }
        public string CallFrom { get; set; }
        public string PhoneNumber { get; set; }
        public string CallProjectString { get; set; }
        public string EventTypeDescription { get; set; }
        public string Notes { get; set; }
        public string Results { get; set; }
        public bool ReturnedYourCall { get; set; }
        public bool CameToSeeYou { get; set; }
        public bool WantsToSeeYou { get; set; }
        public bool WillCallagain { get; set; }
        public bool PleaseCall { get; set; }
        public bool Telephoned { get; set; }
        public bool OutGoing { get; set; }
        public CheckListManager CheckListItems { get; set; }
        public string OTLinkID { get; set; }
    
        // When the call starts and is due, and when and how its reminder is set, as an Exchange task takes them
        // (a call whose popup is off has no reminder time: the no-date, which the map's rules leave unset).
        public DateTime OTStartDate => CallDate.Date + CallTime.TimeOfDay;
        /// <summary>
        /// Due equals start: the date part of CallDate plus the clock time of CallTime. A CallDate
        /// at any hour with a CallTime of 14:30 gives 14:30 on that day.
        /// </summary>
        public DateTime OTTargetDate => OTStartDate;
        /// <summary>
        /// With the popup on, a ReminderDateTime left at default(DateTime) falls back to the start,
        /// so a popup call always has a reminder time.
        /// </summary>
        public DateTime ReminderTime => !Popup ? nullDate : ReminderDateTime == default(DateTime) ? OTStartDate : ReminderDateTime;
        /// <summary>
        /// Null rather than 0 when the popup is off.
        /// </summary>
        public int? ReminderIsSet => Popup ? 1 : (int?)null;
}
}

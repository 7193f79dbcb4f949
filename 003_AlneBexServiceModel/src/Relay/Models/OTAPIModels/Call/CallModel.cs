/*
 * Describes a logged phone call: its contact by int id and Guid external id, an optional project,
 * a phone number, reminder and activity-list options, budgeted versus actual hours, a priority,
 * and completion state.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call
{
    public class CallModel
    {
        public int Id { get; set; }
        public int EmployeeId { get; set; }
        public int ContactId { get; set; }
        public Guid ContactExtId { get; set; }
        public string FileAs { get; set; }
        public string AssociatedContactName { get; set; }
        public int? ProjectId { get; set; }
        public PhoneNumberModel PhoneNumber { get; set; }
        public string Subject { get; set; }
        public int EventTypeId { get; set; }
        public string Notes { get; set; }
        public string Results { get; set; }
        public bool AddtoActivityList { get; set; }
        public int AddToActivityListValue { get; set; }
        public int AddToActivityListUnitType { get; set; }
        /// <summary>
        /// DueDate is not nullable, so every call carries a due date even when none is meaningful.
        /// </summary>
        public DateTime DueDate { get; set; } 
        public bool PopUpReminder { get; set; }
        public int PopUpReminderValue { get; set; }
        public int PopUpReminderUnitType { get; set; }
        public double BudgetHours { get; set; }
        public double ActualHours { get; set; }
        public int PriorityType { get; set; }
        /// <summary>
        /// Completed is a plain flag and CompletedDate a separate nullable date; nothing here sets
        /// one from the other.
        /// </summary>
        public bool Completed { get; set; }
        public DateTime? CompletedDate { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime? ModifiedDate { get; set; }
    }
    
}

/*
 * To-do for an employee and a contact, with phone number, subject, notes and results. It has
 * activity-list and pop-up reminder settings, each given as a flag, value and unit type, plus a
 * due date, budget and actual hours, priority and completion state.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo
{
    public class ToDoModel
    {
        public int Id { get; set; }

        public int EmployeeId { get; set; }

        public int ContactId { get; set; }

        public string FileAs { get; set; }

        public Guid ContactExtId { get; set; }

        public string AssociatedContactName { get; set; }

        /// <summary>
        /// Nullable, so a to-do need not belong to a project.
        /// </summary>
        public int? ProjectId { get; set; }

        public PhoneNumberModel PhoneNumber { get; set; }

        public string Subject { get; set; }

        public int EventTypeId { get; set; }

        public string Notes { get; set; }

        public string Results { get; set; }

        public bool AddToActivityList { get; set; }

        public int AddToActivityListValue { get; set; }

        public int AddToActivityListUnitType { get; set; }
        
        public DateTime DueDate { get; set; }

        public bool PopUpReminder { get; set; }

        /// <summary>
        /// Read together with PopUpReminderUnitType; both are plain ints with no range or unit
        /// checks here.
        /// </summary>
        public int PopUpReminderValue { get; set; }

        public int PopUpReminderUnitType { get; set; }

        public double BudgetHours { get; set; }

        public double ActualHours { get; set; }

        public int Priority { get; set; }

        public bool Completed { get; set; }

        public DateTime? CompletedDate { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}

/*
 * Note linked to a contact by both int id and Guid and to an employee, with subject, text, event
 * type, optional activity-list scheduling and completion tracking.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note
{
    public class NoteModel
    {
        public int Id { get; set; }

        public int EmployeeId { get; set; }

        public int ContactId { get; set; }

        public Guid ContactExtId { get; set; }

        public string FileAs { get; set; }

        public string Subject { get; set; }

        public int EventTypeId { get; set; }

        public string Notes { get; set; }

        public bool AddToActivityList { get; set; }

        /// <summary>
        /// Value and unit type are read as a pair; both are plain ints with no range check in this
        /// model.
        /// </summary>
        public int AddToActivityListValue { get; set; }

        public int AddToActivityListUnitType { get; set; }

        public int AddToActivityListEmployeeId { get; set; }

        public DateTime Date { get; set; }

        public bool Completed { get; set; }

        /// <summary>
        /// Nullable, unlike Date, so it can stay empty; nothing here ties it to the Completed flag.
        /// </summary>
        public DateTime? CompletedDate { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }
    }
}

using System;
using static AlroLor.Module.OMXUtility;
using LinqLayer;

namespace AlroLor.Module.Models
{
    /// <summary>
    /// Project assignment synced as a task.
    /// </summary>
    public class ProjectAssignmentModel
    {
        public int StatusID { get; set; }
        public int ProjectID { get; set; }
        public DateTime? CreatedDate { get; set; }
        public DateTime? ModifiedDate { get; set; }
        /// <summary>
        /// Begin and end keep date and time in separate nullable fields.
        /// </summary>
        public DateTime? BeginDate { get; set; }
        public DateTime? BeginTime { get; set; }
        public string ContactCompanyName { get; set; }
        public int ContactID { get; set; }
        public string Subject { get; set; }
        public bool Completed { get; set; }
        public double TimeActual { get; set; }
        public DateTime? EndDate { get; set; }
        public DateTime? EndTime { get; set; }
        public Microsoft.Exchange.WebServices.Data.Importance Priority { get; set; }
        public bool Popup { get; set; }
        public double TimeEstimate { get; set; }
        /// <summary>
        /// Reminder count; its unit is always the fixed PopupUnit.
        /// </summary>
        public int PopupReminderValue { get; set; }
        /// <summary>
        /// A readonly field, not a property, so code that lists properties will not see it.
        /// </summary>
        public readonly int PopupUnit = 3;
        public DateTime? CompletedDate { get; set; }
        public string LocationDesc { get; set; }
        public string Note { get; set; }
        public CheckListManager AssignmentCheckListManager { get; set; }
        public string OTLinkID { get; set; }
    
        /// <summary>
        /// The step's own reminder time (tblProjectStatus.fldReminder; the no-date when it has none).
        /// </summary>
        public DateTime Reminder { get; set; }
    
        // When the assignment's reminder is due (its reminder time, else its begin; the no-date when its popup is off)
        // and how it is set.
        public DateTime ReminderTime => !Popup ? nullDate : Reminder > nullDate ? Reminder : (BeginDate ?? DateTime.Today);
        public int? ReminderIsSet => Popup ? 1 : (int?)null;
}
}

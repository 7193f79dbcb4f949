/*
 * Carries one Exchange task as settable fields, with start, due, completion and work values
 * nullable for tasks that lack them, plus two read-only views over status and importance.
 */
using System;
using Microsoft.Exchange.WebServices.Data;

namespace AlroLor.Module.Models
{
    public class EWSTaskModel
    {
        public string UniqueID { get; set; }
        public string OTLinkID { get; set; }
        public DateTime? StartDate { get; set; }
        public DateTime? DueDate { get; set; }
        public Importance Importance { get; set; }
        public bool IsReminderSet { get; set; }
        public int? ActualWork { get; set; }
        public int? TotalWork { get; set; }
        public DateTime ReminderDueBy { get; set; }
        public DateTime? CompleteDate { get; set; }
        public TaskStatus Status { get; set; }
        public double PercentComplete { get; set; }
        public string Subject { get; set; }
        public string BodyText { get; set; }
        public DateTime LastModifiedTime { get; set; }
    
        /// <summary>
        /// Only the Completed status counts; PercentComplete and CompleteDate are not consulted.
        /// </summary>
        public bool IsComplete => Status == TaskStatus.Completed;
        /// <summary>
        /// Exposes Importance under the name Priority, the name CallModel uses.
        /// </summary>
        public Importance Priority => Importance;
        public int ReminderMinutes { get; set; }
}
}

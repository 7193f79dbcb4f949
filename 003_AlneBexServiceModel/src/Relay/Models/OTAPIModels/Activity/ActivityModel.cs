/*
 * Holds one activity entry for an employee with an event type, a display name and date, a
 * completion flag, a priority and budget hours. It links to a contact by a nullable int id and a
 * nullable Guid external id, so either or both can be absent.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Activity
{
    public class ActivityModel
    {
        public int Id { get; set; }
        public int? ContactId { get; set; }
        public Guid? ContactExtId { get; set; }
        public int EmployeeId { get; set; }
        public int EventTypeId { get; set; }
        public string DisplayName { get; set; }
        public DateTime DisplayDate { get; set; }
        public bool Completed { get; set; }
        public int Priority { get; set; }
        public double BudgetHours { get; set; }
    }
}

/*
 * Time card entry for an employee against a contact, with optional project and assignment ids,
 * begin and end times, billing flags, hours, rate, work code and timestamps.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard
{
    public class TimeCardModel
    {
        /// <summary>
        /// Nullable, unlike the contact Guid on notes and to-dos, so an entry can carry only the
        /// int ContactId.
        /// </summary>
        public Guid? ContactExtId { get; set; }

        public int ContactId { get; set; }

        public string FileAs { get; set; }

        public int? AssignmentId { get; set; }

        public bool Billable { get; set; }

        public bool Billed { get; set; }

        public double BillableHours { get; set; }

        public double BillableRate { get; set; }

        public int EmployeeId { get; set; }


        public DateTime EndDateTime { get; set; }

        public int Id { get; set; }

        public string Note { get; set; }

        public int? ProjectId { get; set; }

        public DateTime BeginDateTime { get; set; }

        public double TotalHours { get; set; }
        
        /// <summary>
        /// Whole seconds kept beside the double TotalHours; nothing in this model keeps the two in
        /// step.
        /// </summary>
        public int ActualTimeSeconds { get; set; }

        public int WorkCodeId { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime? ModifiedDate { get; set; }

    }
}

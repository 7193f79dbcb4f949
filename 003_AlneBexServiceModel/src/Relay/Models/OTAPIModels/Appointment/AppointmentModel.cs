/*
 * Describes an appointment exchanged with the OTAPI endpoints: its contact, its owning and
 * associated employees, its time span, its reminder and activity-list options, and a work code.
 * CompletedModel and CancelledModel each pair a flag with a nullable employee id and date
 * recording who acted and when.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment
{
    public class AppointmentModel
    {
        /// <summary>
        /// The contact is named twice, by Guid external id and by int id; neither is derived from
        /// the other.
        /// </summary>
        public Guid ContactExtId { get; set; }       
        public int ContactId { get; set; }        
        public string FileAs { get; set; }  
        public string AssociatedContactName { get; set; }        
        public int EmployeeId { get; set; }    
        /// <summary>
        /// AssociatedEmployeeIds lists employees in addition to EmployeeId. IsMultiAppointment is a
        /// separate flag and is not computed from the list's count.
        /// </summary>
        public List<int> AssociatedEmployeeIds { get; set; }
        public bool IsMultiAppointment { get; set; }
        public bool IsRepeatingAppointment { get; set; }
        /// <summary>
        /// EndDateTime and BeginDateTime are independent properties, and nothing here keeps the end
        /// after the begin.
        /// </summary>
        public DateTime EndDateTime { get; set; }
        public int Id { get; set; }
        public int? LocationTypeId { get; set; }
        public string Note { get; set; }
        public PhoneNumberModel PhoneNumber { get; set; }
        public bool IsAllDay { get; set; }
        public DateTime BeginDateTime { get; set; }
        public string Subject { get; set; }
        public int EventTypeId { get; set; }
        public bool AddToActivityList { get; set; }
        public int AddToActivityListValue { get; set; }
        public int AddToActivityListUnitType { get; set; }
        public bool PopUpReminder { get; set; }
        public int PopUpReminderValue { get; set; }
        public int PopUpReminderUnitType { get; set; }
        public CompletedModel Completed { get; set; }
        public CancelledModel Cancelled { get; set; }
        /// <summary>
        /// The data-annotations ForeignKey names WorkCodeId as the key property that backs the
        /// WorkCode navigation when Entity Framework maps it.
        /// </summary>
        [ForeignKey("WorkCodeId")]
        public WorkCodeModel WorkCode { get; set; }
        public int WorkCodeId { get; set; }
        public DateTime CreatedDate { get; set; }
        /// <summary>
        /// ModifiedDate is nullable while CreatedDate is not, so a record that was never modified
        /// can carry null here.
        /// </summary>
        public DateTime? ModifiedDate { get; set; }
        public int Priority { get; set; }
        public int? ProjectId { get; set; }

    }
    public class CancelledModel
    {
        public bool IsCancelled { get; set; }
        public int? CancelledByEmployeeId { get; set; }
        public DateTime? CancelledDate { get; set; }

    }
    public class CompletedModel
    {
        public bool IsCompleted { get; set; }
        public int? CompletedByEmployeeId { get; set; }
        public DateTime? CompletedDate { get; set; }
    }
}

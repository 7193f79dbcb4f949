namespace AlroLor.Module.Models
{
    using System;

    /// <summary>
    /// Represents a to-do item to be synced with OT.
    /// Provides a subset of properties from OMX.ToDoInfo
    /// </summary>
    public class ToDoModel
    {
        //
        // Remarks:
        //     Gets or sets the to-do identifier.
        public int ToDoID { get; set; }
        //
        // Summary:
        //     Gets the date a to-do item was last modified.
        //
        // Returns:
        //     A System.DateTime value that represents the date and time that a to-do item
        //     was last modified
        public DateTime ModifiedDate { get; set; }
        //
        // Remarks:
        //     Gets or sets the date the to-do item is due.
        //
        // Returns:
        //     A System.DateTime value that represents the date the to-do item is due.
        public DateTime ToDoDate { get; set; }
        //
        // Remarks:
        //     Gets or sets the time the to-do item is due.
        //
        // Returns:
        //     A System.DateTime value that represents the time the to-do item is due. Only
        //     the time element is applicable.
        public DateTime ToDoTime { get; set; }
        //
        // Remarks:
        //     Gets or sets a value that indicates whether the to-do item is completed.
        //
        // Returns:
        //     A System.Boolean value that indicates whether the to-do item is completed.
        public bool Completed { get; set; }
        //
        // Remarks:
        //     Gets or sets a value that indicates the actual hours that are worked on a to-do
        //     item.
        //
        // Returns:
        //     A double value that indicates the actual hours that are worked on a to-do item.
        public double ActualHours { get; set; }
        //
        // Remarks:
        //     Gets or sets the to-do item's priority.
        //
        // Returns:
        //     The OMXUtility.Priority value that indicates the to-do item's priority.
        public Microsoft.Exchange.WebServices.Data.Importance Priority { get; set; }
        //
        // Remarks:
        //     Gets or sets a value that indicates whether a reminder popup window appears
        //     when the to-do item is due.
        //
        // Returns:
        //     A System.Boolean value that indicates whether a reminder popup window appears
        //     when the to-do item is due.
        public bool Popup { get; set; }
        //
        // Remarks:
        //     Gets or sets the amount of time that is available to complete the to-do item.
        //
        // Returns:
        //     A double value that indicates the amount of time that is available to complete
        //     the task.
        public double BudgetHours { get; set; }
        //
        // Remarks:
        //     Gets or sets the date and time when a reminder alert displays for a to-do item.
        //
        // Returns:
        //     A System.DateTime value that indicates the date and time when a reminder alert
        //     displays for a to-do item.
        public DateTime ReminderDateTime { get; set; }
        //
        // Remarks:
        //     Gets or sets the period of time that the ReminderValue represents.
        //
        // Returns:
        //     A System.Int32 value that specifies the time unit.
        public int ReminderUnit { get; set; }
        //
        // Remarks:
        //     Gets or sets the time in units, of ReminderUnit, that the reminder is displayed
        //     before the to-do item's due date.
        //
        // Returns:
        //     A System.Int32 value that specifies the amount of time before the to-do item's
        //     due date that the reminder is displayed. The period of time is defined by the
        //     value of the ReminderUnit property.
        public int ReminderValue { get; set; }
        //
        // Remarks:
        //     Gets or sets the date that the to-do item is completed.
        //
        // Returns:
        //     A System.DateTime value that indicates the date that the to-do item is completed.
        public DateTime CompletedDate { get; set; }
        //
        // Summary:
        //     Gets/Sets the contact name attached to the event
        //
        // Returns:
        //     A string value that indicates the contact name.
        public string ContactNameString { get; set; }

        /// <summary>
        /// Starts at 0 rather than being left unset, so a to-do with no contact attached reads as
        /// contact 0.
        /// </summary>
        private int _ContactID = 0;
        /// <summary>
        /// Plain wrapper over the field; a getter or setter added here also applies to every read
        /// and write of the contact.
        /// </summary>
        public int ContactID
        {
            get { return _ContactID; }
            set { _ContactID = value; }
        }
        //
        // Summary:
        //     Gets/Sets the Subject
        //
        // Returns:
        //     A string value that indicates the subject
        public string Subject { get; set; }

        public DateTime CompletedTime {get; set;}

        /// <summary>
        /// Free text naming who the to-do is for, separate from ContactID and ContactNameString.
        /// </summary>
        public string ToDoFor { get; set; }

        public string PhoneNumber { get; set; }

        /// <summary>
        /// Project held as display text; the model carries no project identifier alongside it.
        /// </summary>
        public string ProjectString { get; set; }

        /// <summary>
        /// Event type carried as its description text, with no separate type code in this model.
        /// </summary>
        public string EventTypeDescription { get; set; }

        public string Notes { get; set; }

        public string Results { get; set; }

        /// <summary>
        /// Holds the checklist as a manager object rather than a list; it is null until assigned,
        /// so read it only after a null check.
        /// </summary>
        public LinqLayer.CheckListManager CheckListItems { get; set; }

        /// <summary>
        /// Has no initial value, so a to-do that has never been matched to a record reads as null
        /// here.
        /// </summary>
        private string _OTLinkID;
        public string OTLinkID
        {
            get { return _OTLinkID; }
            set { _OTLinkID = value; }
        }
    
        // When the to-do starts and is due, and when and how its reminder is set, as an Exchange task takes them
        // (a to-do whose reminder is off has no reminder time: the no-date, which the map's rules leave unset).
        public DateTime OTStartDate => ToDoDate.Date + ToDoTime.TimeOfDay;
        public DateTime OTTargetDate => OTStartDate;
        public DateTime ReminderTime => !Popup ? OMXUtility.nullDate : ReminderDateTime == default(DateTime) ? OTStartDate : ReminderDateTime;
        public int? ReminderIsSet => Popup ? 1 : (int?)null;
}
}

using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB
{
    /// <summary>
    /// Data transfer object for an item in the To Do List
    /// </summary>
    public class ToDoDto
    {
        #region Public properties

        public int ToDoID { get; set; }
        public int PreparerID { get; set; }
        public DateTime CreatedOn { get; set; }
        /// <summary>
        /// Null while the item is still open and set once it is completed.
        /// </summary>
        public DateTime? CompletedOn { get; set; }
        public bool Status { get; set; }
        public string Description { get; set; }
        public int Priority { get; set; }

        #endregion
    }
}

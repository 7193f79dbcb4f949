using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB
{
    [Table("ToDos")]
    public class ToDo
    {
        [Key]
        public Int32 ToDoID { get; set; }

        [Required]
        public Int32 PreparerID { get; set; }

        [Required]
        public DateTime CreatedOn { get; set; }

        /// <summary>
        /// Nullable, so it can stay empty while the other required fields are set.
        /// </summary>
        public DateTime? CompletedOn { get; set; }

        [Required]
        public Boolean Status { get; set; }

        /// <summary>
        /// Required on a string rejects both null and empty text when validated.
        /// </summary>
        [Required]
        public String Description { get; set; }

        [Required]
        public Int32 Priority { get; set; }
    }
}

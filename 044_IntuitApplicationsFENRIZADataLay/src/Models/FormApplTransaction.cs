/*
 * Joins one tax return to one FormApplLookup entry with an optional copy count; both ids are
 * non-nullable, so every row needs both, and a return can have many rows.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("FormApplTransaction")]
    public class FormApplTransaction
    {
        [Key]
        public long FormApplTID { get; set; }
        public Guid TaxReturnID { get; set; }
        public long FormApplID { get; set; }
        public Nullable<long> Copies { get; set; }

        public virtual FormApplLookup FormApplLookup { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}

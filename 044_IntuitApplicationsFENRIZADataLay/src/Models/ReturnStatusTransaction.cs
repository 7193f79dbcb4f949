/*
 * Records one status entry for one tax return, with an optional date and initials; both ids are
 * non-nullable, so each row needs a return and a status, and a return can collect many rows.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("ReturnStatusTransaction")]
    public class ReturnStatusTransaction
    {
        [Key]
        public long ReturnStatusTID { get; set; }
        public Guid TaxReturnID { get; set; }
        public long ReturnStatusID { get; set; }
        public Nullable<DateTime> ReturnStatusUpdateDate { get; set; }
        public string ReturnStatusInitals { get; set; }

        public virtual TaxReturn TaxReturn { get; set; }
        public virtual ReturnStatusLookup ReturnStatusLookup { get; set; }
    }
}

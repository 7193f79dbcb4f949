/*
 * A lookup of return status names; ReturnStatusTransaction rows record status entries for a
 * return, and TaxReturns lists the returns that point directly at a status.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("ReturnStatusLookup")]
    public class ReturnStatusLookup
    {
        public ReturnStatusLookup()
        {
            ReturnStatusTransactions = new HashSet<ReturnStatusTransaction>();
            TaxReturns = new HashSet<TaxReturn>();
        }

        [Key]
        public long ReturnStatusID { get; set; }

        /// <summary>
        /// Required: saving with a null name fails.
        /// </summary>
        [Required]
        public string ReturnStatusName { get; set; }
        public string ReturnStatusDescription { get; set; }

        public virtual ICollection<ReturnStatusTransaction> ReturnStatusTransactions { get; set; }

        public virtual ICollection<TaxReturn> TaxReturns { get; set; }
    }
}

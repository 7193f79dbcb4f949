/*
 * Lists the allowed values of one status kind. StatusID names the owning StatusLookup, StatusValue
 * is the stored number and StatusText is its label. StatusTransaction rows may point here.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("StatusValueLookup")]
    public class StatusValueLookup
    {
        public StatusValueLookup()
        {
            StatusTransactions = new HashSet<StatusTransaction>();
        }

        [Key]
        public long StatusValueID { get; set; }
        /// <summary>
        /// This is non-nullable, so every value belongs to a status kind; if it is never set it is
        /// stored as 0.
        /// </summary>
        public long StatusID { get; set; }
        public long StatusValue { get; set; }
        public string StatusText { get; set; }

        public virtual StatusLookup StatusLookup { get; set; }
        public virtual ICollection<StatusTransaction> StatusTransactions { get; set; }
    }
}

/*
 * A lookup of status kinds; each kind owns its allowed values in StatusValueLookup, and
 * StatusTransaction rows record a status, and optionally one of its values, against a tax return.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("StatusLookup")]
    public class StatusLookup
    {
        public StatusLookup()
        {
            StatusTransactions = new HashSet<StatusTransaction>();
            StatusValueLookups = new HashSet<StatusValueLookup>();
        }

        [Key]
        public long StatusID { get; set; }

        /// <summary>
        /// Required: saving with a null name fails.
        /// </summary>
        [Required]
        public string StatusName { get; set; }
        public string StatusDescription { get; set; }
        public string StatusInitials { get; set; }

        public virtual ICollection<StatusTransaction> StatusTransactions { get; set; }
        public virtual ICollection<StatusValueLookup> StatusValueLookups { get; set; }
    }
}

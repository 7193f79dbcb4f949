/*
 * A lookup of access code kinds, each with a required name and an optional state;
 * PPRAccessCodeTransaction rows point here and store the actual code for each tax return.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("PPRAccessCodeLookup")]
    public class PPRAccessCodeLookup
    {
        public PPRAccessCodeLookup()
        {
            PPRAccessCodeTransactions = new HashSet<PPRAccessCodeTransaction>();
        }

        [Key]
        public long AccessCodeID { get; set; }

        /// <summary>
        /// Required: saving with a null name fails.
        /// </summary>
        [Required]
        public string AccessCodeName { get; set; }

        public string AccessCodeState { get; set; }

        public virtual ICollection<PPRAccessCodeTransaction> PPRAccessCodeTransactions { get; set; }
    }
}

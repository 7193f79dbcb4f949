/*
 * A lookup of relationship names; a SubClient may point to one row through RelationshipID while
 * also keeping its own free-text Relationship string.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("RelationshipLookup")]
    public class RelationshipLookup
    {
        public RelationshipLookup()
        {
            SubClients = new HashSet<SubClient>();
        }

        [Key]
        public long RelationshipID { get; set; }

        [Required]
        public string Relationship { get; set; }

        public virtual ICollection<SubClient> SubClients { get; set; }
    }
}

/*
 * A lookup of occupation names; a Person may point to one row through OccupationID while also
 * keeping its own free-text Occupation string.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("OccupationLookup")]
    public class OccupationLookup
    {
        public OccupationLookup()
        {
            Persons = new HashSet<Person>();
        }

        [Key]
        public long OccupationID { get; set; }

        [Required]
        public string OccupationName { get; set; }

        public virtual ICollection<Person> Persons { get; set; }
    }
}

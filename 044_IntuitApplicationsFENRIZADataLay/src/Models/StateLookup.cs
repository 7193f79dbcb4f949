/*
 * A lookup of states with a required name and an optional abbreviation; CityLookup and Contact
 * rows point here, and the two sets show those links from this side.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("StateLookup")]
    public class StateLookup
    {
        public StateLookup()
        {
            CityLookups = new HashSet<CityLookup>();
            Contacts = new HashSet<Contact>();
        }

        [Key]
        public long StateID { get; set; }

        [Required]
        public string StateName { get; set; }
        public string StateAbbreviation { get; set; }

        public virtual ICollection<CityLookup> CityLookups { get; set; }
        public virtual ICollection<Contact> Contacts { get; set; }
    }
}

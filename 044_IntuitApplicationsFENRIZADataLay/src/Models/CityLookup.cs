/*
 * Lookup entity for the CityLookup table. Each city has a required name and abbreviation, links to
 * a state through StateID, and holds its Contact rows in a collection that starts empty rather
 * than null.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("CityLookup")]
    public class CityLookup
    {
        public CityLookup()
        {
            this.Contacts = new HashSet<Contact>();
        }

        [Key]
        public long CityID { get; set; }
        [Required]
        public string CityName { get; set; }
        [Required]
        public string CityAbbreviation { get; set; }
        public long StateID { get; set; }

        public virtual StateLookup StateLookup { get; set; }
        public virtual ICollection<Contact> Contacts { get; set; }
    }
}

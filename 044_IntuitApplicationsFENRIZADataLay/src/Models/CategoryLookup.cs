/*
 * Lookup entity for the CategoryLookup table. Each category has a required name, points to one
 * module through ModuleID, and holds its TaxDataLookup rows in a collection that starts empty
 * rather than null.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("CategoryLookup")]
    public class CategoryLookup
    {
        public CategoryLookup()
        {
            this.TaxDataLookups = new HashSet<TaxDataLookup>();
        }

        [Key]
        public long CategoryID { get; set; }
        [Required]
        public string CategoryName { get; set; }
        public string CategoryDescription { get; set; }
        public long ModuleID { get; set; }

        public virtual ModuleLookup ModuleLookup { get; set; }
        public virtual ICollection<TaxDataLookup> TaxDataLookups { get; set; }
    }
}

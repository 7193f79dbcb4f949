/*
 * A lookup of modules; category, FormAppl, tax law and tax return rows each point to a module, and
 * the four sets here are the other sides of those links.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("ModuleLookup")]
    public class ModuleLookup
    {
        /// <summary>
        /// Empty sets let code add related rows to a new module without null checks.
        /// </summary>
        public ModuleLookup()
        {
            CategoryLookups = new HashSet<CategoryLookup>();
            FormApplLookups = new HashSet<FormApplLookup>();
            TaxLawLookups = new HashSet<TaxLawLookup>();
            TaxReturns = new HashSet<TaxReturn>();
        }

        [Key]
        public long ModuleID { get; set; }
        /// <summary>
        /// Required makes the name non-nullable in the model, so saving a module with a null name
        /// fails.
        /// </summary>
        [Required]
        public string ModuleName { get; set; }
        public string ModuleChar { get; set; }
        public string ModuleAbbreviation { get; set; }
        public string ModuleForm { get; set; }

        public virtual ICollection<CategoryLookup> CategoryLookups { get; set; }
        public virtual ICollection<FormApplLookup> FormApplLookups { get; set; }
        public virtual ICollection<TaxLawLookup> TaxLawLookups { get; set; }
        public virtual ICollection<TaxReturn> TaxReturns { get; set; }
    }
}

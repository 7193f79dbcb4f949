/*
 * A lookup of FormAppl entries, each owned by one module; FormApplTransaction rows point here to
 * record copies per tax return.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("FormApplLookup")]
    public class FormApplLookup
    {
        public FormApplLookup()
        {
            FormApplTransactions = new HashSet<FormApplTransaction>();
        }

        [Key]
        public long FormApplID { get; set; }

        [Required]
        public string FormApplName { get; set; }
        public string FormApplDescription { get; set; }

        /// <summary>
        /// ModuleID is a non-nullable long, so every entry belongs to a module; if it is never set
        /// it is stored as 0.
        /// </summary>
        public long ModuleID { get; set; }
        public string FieldIdentifier { get; set; }

        public virtual ModuleLookup ModuleLookup { get; set; }
        public virtual ICollection<FormApplTransaction> FormApplTransactions { get; set; }
    }
}

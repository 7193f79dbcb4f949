/*
 * A lookup of tax law entries with a name, a version, an optional check-mark flag and an optional
 * module; TaxLawTransaction rows point here.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("TaxLawLookup")]
    public class TaxLawLookup
    {
        public TaxLawLookup()
        {
            TaxLawTransactions = new HashSet<TaxLawTransaction>();
        }

        [Key]
        public long TaxLawID { get; set; }

        [Required]
        public string TaxLawName { get; set; }

        public string TaxLawDescription { get; set; }

        /// <summary>
        /// Required on a non-nullable long changes nothing: an unset version is stored as 0 and
        /// still passes.
        /// </summary>
        [Required]
        public long TaxLawVersion { get; set; }
        public Nullable<bool> ShowCheckMark { get; set; }
        public string FieldIdentifier { get; set; }
        /// <summary>
        /// Unlike FormApplLookup and TaxDataLookup, the module link here is nullable, so an entry
        /// can belong to no module.
        /// </summary>
        public Nullable<long> ModuleID { get; set; }

        public virtual ModuleLookup ModuleLookup { get; set; }
        public virtual ICollection<TaxLawTransaction> TaxLawTransactions { get; set; }
    }
}

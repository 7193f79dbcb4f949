/*
 * A lookup of tax data items, each tied to a module and optionally to a category;
 * TaxDataTransaction rows store amounts against these items for each tax return.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("TaxDataLookup")]
    public class TaxDataLookup
    {
        public TaxDataLookup()
        {
            TaxDataTransactions = new HashSet<TaxDataTransaction>();
        }

        [Key]
        public long TaxDataID { get; set; }

        [Required]
        public string TaxDataName { get; set; }
        public string TaxDataDescription { get; set; }
        public Nullable<long> CategoryID { get; set; }
        public string FieldIdentifier { get; set; }
        /// <summary>
        /// ModuleID is a non-nullable long, so each item has a module; ModuleLookup has no
        /// collection of these items, so the link can only be followed from this side.
        /// </summary>
        public long ModuleID { get; set; }

        public virtual CategoryLookup CategoryLookup { get; set; }

        public virtual ModuleLookup ModuleLookup { get; set; }
        public virtual ICollection<TaxDataTransaction> TaxDataTransactions { get; set; }
    }
}

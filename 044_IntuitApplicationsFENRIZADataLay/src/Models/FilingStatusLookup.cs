/*
 * A lookup table of filing status names; each INDTaxReturn may point to one row through its
 * nullable FilingStatusID, and INDTaxReturns lists those returns from this side.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("FilingStatusLookup")]
    public class FilingStatusLookup
    {
        public FilingStatusLookup()
        {
            INDTaxReturns = new HashSet<INDTaxReturn>();
        }

        [Key]
        public long FilingStatusID { get; set; }

        [Required]
        public string FilingStatus { get; set; }
        public virtual ICollection<INDTaxReturn> INDTaxReturns { get; set; }
    }
}

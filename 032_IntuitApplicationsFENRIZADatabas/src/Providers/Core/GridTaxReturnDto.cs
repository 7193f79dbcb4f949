/*
 * Extends a tax return DTO with optional IND and PAR parts, both null until set.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class GridTaxReturnDto : TaxReturnDto
    {
        public INDTaxReturnDto INDTaxReturn { get; set; } = null;
        public PARTaxReturnDto PARTaxReturn { get; set; } = null;
    }
}

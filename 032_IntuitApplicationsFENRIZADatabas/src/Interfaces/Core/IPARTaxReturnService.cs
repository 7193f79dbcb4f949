using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
    /// <summary>
    /// Partner tax return service. It inherits every ITaxReturnService member and adds only an
    /// update that takes the partner-specific DTO.
    /// </summary>
    public interface IPARTaxReturnService : ITaxReturnService
    {
        /// <summary>
        /// This method is used to update partner tax return
        /// </summary>
        /// <param name="parTaxReturnDto">PARTaxReturnDto</param>
        void UpdatePARTaxReturn(PARTaxReturnDto parTaxReturnDto);
    }
}

using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
    /// <summary>
    /// Individual tax return service. It inherits every ITaxReturnService member and adds an update
    /// that takes the individual-specific DTO. Kiddie client numbers are found from a parent client
    /// number string together with a module ID, matching the base interface, where a client number
    /// is always paired with a module.
    /// </summary>
    public interface IINDTaxReturnService : ITaxReturnService
    {
        /// <summary>
        /// This method is used to update individual tax return
        /// </summary>
        /// <param name="indTaxReturnDto"> INDTaxReturnDto</param>
        void UpdateINDTaxReturn(INDTaxReturnDto indTaxReturnDto);

        /// <summary>
        /// Gets list of kiddie client numbers based on parent client number
        /// </summary>
        /// <param name="parentClientNumber">ParentClientNumber</param>
        /// <param name="moduleID">ModuleID</param>
        /// <returns>List of string of kiddie client numbers</returns>
        List<string> GetKiddieClientNumbers(string parentClientNumber, int moduleID);
    }
}

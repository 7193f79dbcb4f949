using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
    /// <summary>
    /// Contract for the App Exp Data record of a tax return. Reads are keyed by the Guid tax return
    /// ID. AddAppExpData hands back a DTO named as the added record, so callers should use that
    /// returned object after adding. UpdateAppExpData returns nothing.
    /// </summary>
    public interface IAppExpDataService
    {
        /// <summary>
        /// Update App Exp Data
        /// </summary>
        void UpdateAppExpData(AppExpDataDto appExpData);

        /// <summary>
        /// Add App Exp Data
        /// </summary>
        /// <param name="appExpDataDto">App Exp Data Dto</param>
        /// <returns>Added App Exp Data Dto</returns>
        AppExpDataDto AddAppExpData(AppExpDataDto appExpDataDto);

        /// <summary>
        /// Retrieves an App Exp Data for the given tax return id
        /// </summary>
        /// <param name="taxReturnID">Tax Return ID</param>
        /// <returns>App Exp Data Dto</returns>
        AppExpDataDto GetAppExpDataByTaxReturnID(Guid taxReturnID);
    }
}

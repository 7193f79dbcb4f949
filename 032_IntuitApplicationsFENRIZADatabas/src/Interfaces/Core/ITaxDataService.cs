using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
    /// <summary>
    /// Contract for tax data transactions. Module reads have two overloads: without field names
    /// they return all rows for the module, and with a list of field names they return only the
    /// selected ones. The selected form can also be limited to a list of Guid tax return IDs.
    /// AddOrUpdateTaxDataByTaxReturnID takes the tax return, the module and the DTO list together
    /// and returns nothing.
    /// </summary>
    public interface ITaxDataService
    {
        /// <summary>
        /// Gets all tax data transactions for the given module
        /// </summary>
        /// <param name="moduleID">ModuleID</param>
        /// <returns>List of TaxDataTransactionDto</returns>
        List<TaxDataTransactionDto> GetAllTaxDataTransactions(int moduleID);

        /// <summary>
        /// Gets all tax data transactions for the given module
        /// </summary>
        /// <param name="moduleID">ModuleID</param>
        /// <param name="selectedFields">List of Selected Fields</param>
        /// <returns>List of TaxDataTransactionDto</returns>
        List<TaxDataTransactionDto> GetAllTaxDataTransactions(int moduleID, List<string> selectedFields);

        /// <summary>
        /// gets all tax data transactions for the given moduleID and list of taxReturnID.
        /// </summary>
        /// <param name="taxReturnIDs">Lis of TaxReturnIDs</param>
        /// <param name="moduleID">ModuleID</param>
        /// <param name="selectedFields">List of Selected Fields</param>
        /// <returns>List of TaxDataTransactionDto</returns>
        List<TaxDataTransactionDto> GetSelectedTaxDataTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields);

        /// <summary>
        /// This method is used to Add OR Update TaxData using taxReturnID
        /// </summary>
        /// <param name="taxReturnID">TaxReturnID</param>
        /// <param name="moduleID">ModuleID</param>
        /// <param name="taxDataTransactionDtos">List of TaxDataTransactionDto</param>
        void AddOrUpdateTaxDataByTaxReturnID(Guid taxReturnID, int moduleID, List<TaxDataTransactionDto> taxDataTransactionDtos);

        /// <summary>
        /// This method is used to retrieve all TaxData transactions by taxReturnID
        /// </summary>
        /// <param name="taxReturnId">TaxReturnID</param>
        /// <returns>List of TaxDataTransactionDto</returns>
        List<TaxDataTransactionDto> GetAllTaxDataByTaxReturnID(Guid taxReturnId);

        /// <summary>
        /// This method is used to retrieve all TaxData transactions by taxReturnIDs
        /// </summary>
        /// <param name="taxReturnIDs">List of TaxReturnIDs</param>
        /// <returns>List of TaxDataTransactionDto</returns>
        List<TaxDataTransactionDto> GetAllTaxDataByTaxReturnIDs(List<Guid> taxReturnIDs);
    }
}

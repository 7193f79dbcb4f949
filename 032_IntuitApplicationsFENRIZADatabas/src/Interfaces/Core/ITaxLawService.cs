using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for tax law transactions and tax law lookups. Transaction reads follow the same
  /// module and tax-return overload pattern as the other transaction services. GetTaxLawVersion
  /// takes its module ID as long, whereas the other members take an int, which widens implicitly
  /// when passed. Both add-or-update methods report their outcome as a bool. The lookup
  /// add-or-update is scoped to one module, and the transaction add-or-update is scoped to one tax
  /// return within one module.
  /// </summary>
  public interface ITaxLawService
  {
    /// <summary>
    /// Gets all taxlaw transactions for the given moduleID
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of TaxLawTransactionDto</returns>
    List<TaxLawTransactionDto> GetAllTaxLawTransactionsByModuleID(int moduleID);

    /// <summary>
    /// Gets all taxlaw transactions for the given moduleID
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">List of Selected Fields</param>
    /// <returns>List of TaxLawTransactionDto</returns>
    List<TaxLawTransactionDto> GetAllTaxLawTransactionsByModuleID(int moduleID, List<string> selectedFields);

    /// <summary>
    /// Gets all selected taxlaw transactions for the given moduleID and taxReturnIDs
    /// </summary>
    /// <param name="taxReturnIDs">List of TaxReturnIDs</param>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">List of selected fields</param>
    /// <returns>List of TaxLawTransactionDto</returns>
    List<TaxLawTransactionDto> GetSelectedTaxLawTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields);

    /// <summary>
    /// This method is used to retrieve all taxlaw transactions based on taxReturnID
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <returns>List of TaxLawTransactionDto</returns>
    List<TaxLawTransactionDto> GetAllTaxLawTransactionsByTaxReturnID(Guid taxReturnID);

    /// <summary>
    /// This method is used to retrieve multiple taxlaw transactions based on TaxReturnIDs
    /// </summary>
    /// <param name="taxReturnIDs"> List of TaxReturnIDs</param>
    /// <returns>List of TaxLawTransactionDto</returns>
    List<TaxLawTransactionDto> GetAllTaxLawTransactionsByTaxReturnIDs(List<Guid> taxReturnIDs);

    /// <summary>
    /// This method is used to get tax law lookup based on module
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of TaxLawLookupDto</returns>
    List<TaxLawLookupDto> GetAllTaxLawLookupByModuleID(int moduleID);

    /// <summary>
    /// This method is used to get  taxlawversion
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>Long</returns>
    long GetTaxLawVersion(long moduleID);

    /// <summary>
    /// This method adds or update the taxlaw lookups list for the module
    /// </summary>
    /// <param name="TaxLawLookupDtos">TaxLawLookupDtos</param>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>Bool</returns>
    bool AddOrUpdateTaxLawLookups(List<TaxLawLookupDto> TaxLawLookupDtos, int moduleID);

    /// <summary>
    /// This method is used to Add OR Update TaxLaw using taxReturnID
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="taxLawTransactionDtos">List of TaxLawTransactionDto</param>
    /// <returns>Bool</returns>
    bool AddOrUpdateTaxLawTransactionsByTaxReturnID(Guid taxReturnID, int moduleID, List<TaxLawTransactionDto> taxLawTransactionDtos);
  }
}
